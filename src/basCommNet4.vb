' Pauses while still pumping UI messages, and URL-decodes text, returning the input unchanged if
' decoding throws.
Imports System.Net

Module basCommNet4

    Public Sub pSleepDoEvents(ByVal mSec As Long)
        ' Sleeps in 10 ms slices, so 25 gives three slices (30 ms); zero or negative waits not at
        ' all.
        For i As Long = 0 To mSec - 1 Step 10
            Threading.Thread.Sleep(10)
            Application.DoEvents()
        Next
    End Sub

    Public Function pURLDecode(ByVal strIn As String) As String
        Dim strOut As String = strIn
        Try
            strOut = WebUtility.UrlDecode(strIn)
        Catch ex As Exception
        End Try
        Return strOut
    End Function

End Module
