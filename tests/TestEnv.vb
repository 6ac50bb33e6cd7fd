' The program's modules keep their state in shared fields, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Helpers shared by the tests.</summary>
Public Module TestEnv
    ''' <summary>
    ''' Starts a test on a fresh copy of the shipped database: closes the program's connection if
    ''' it is open, deletes the copy in the settings folder and lets the program copy the shipped
    ''' PRINERIA.mdb there again (pChkMDBFiles) and upgrade it (pChkTable), as at the first start.
    ''' </summary>
    Public Sub FreshDatabase()
        If pbolOLEDBConnect AndAlso pOLEDB IsNot Nothing Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
        Dim strFile As String = pGetMDBFile()
        If System.IO.File.Exists(strFile) Then System.IO.File.Delete(strFile)
        pChkMDBFiles()
        Assert.True(System.IO.File.Exists(strFile), "the shipped PRINERIA.mdb was not copied")
        pChkTable()
    End Sub
End Module
