' STAND-IN, not part of talviLor: a small local replacement for the geocoding web services that
' basYahooAPI.vb and basGoogleMapAPI.vb call. It answers on http://127.0.0.1:<port>/ (the port is
' the first command-line argument) from the gazetteer gazetteer.tsv beside it:
'   /geocode/V1/geoCoder?query=..               places whose name or address holds the query (XML)
'   /geocode/cont/V1/contentsGeoCoder?query=..  the same, one Feature each (XML)
'   /geoapi/V1/reverseGeoCoder?lat=..&lon=..    the nearest place within MAX_KM (XML)
'   /maps/api/geocode/json?latlng=lat,lng       the nearest place within MAX_KM (JSON)
' Nothing found answers Count 0 (XML) or ZERO_RESULTS (JSON). It prints "ready" once listening and
' runs until it is killed.
Option Explicit On
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Module Program

    Private Const MAX_KM As Double = 500

    Private Structure Place
        Dim strName As String
        Dim strAddress As String
        Dim strPrif As String
        Dim dblIdo As Double
        Dim dblKeido As Double
    End Structure

    Private mPlaces As New List(Of Place)

    Function Main(ByVal args() As String) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: mono GeoStub.exe PORT [GAZETTEER]")
            Return 2
        End If
        Dim strFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gazetteer.tsv")
        If args.Length > 1 Then strFile = args(1)
        For Each strLine As String In File.ReadAllLines(strFile, Encoding.UTF8)
            If strLine.Length = 0 OrElse strLine.StartsWith("#") Then Continue For
            Dim s() As String = strLine.Split(ControlChars.Tab)
            Dim p As New Place
            p.strName = s(0)
            p.strAddress = s(1)
            p.strPrif = s(2)
            p.dblIdo = Double.Parse(s(3), CultureInfo.InvariantCulture)
            p.dblKeido = Double.Parse(s(4), CultureInfo.InvariantCulture)
            mPlaces.Add(p)
        Next

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & Integer.Parse(args(0)) & "/")
        listener.Start()
        Console.WriteLine("ready")
        Console.Out.Flush()
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Answer(ctx)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString)
                ctx.Response.StatusCode = 500
            End Try
            ctx.Response.Close()
        Loop
    End Function

    Private Sub Answer(ByVal ctx As HttpListenerContext)
        Dim strRaw As String = ctx.Request.RawUrl
        Dim intQ As Integer = strRaw.IndexOf("?")
        Dim strPath As String = If(intQ < 0, strRaw, strRaw.Substring(0, intQ))
        Dim q As Specialized.NameValueCollection =
            Web.HttpUtility.ParseQueryString(If(intQ < 0, "", strRaw.Substring(intQ + 1)), Encoding.UTF8)
        Dim strBody As String
        Dim strType As String = "application/xml; charset=utf-8"

        Select Case strPath
            Case "/geocode/V1/geoCoder", "/geocode/cont/V1/contentsGeoCoder"
                strBody = Ydf(Search(q("query")))
            Case "/geoapi/V1/reverseGeoCoder"
                strBody = Ydf(Nearest(ToNumber(q("lat")), ToNumber(q("lon"))))
            Case "/maps/api/geocode/json"
                Dim s() As String = (q("latlng") & ",").Split(","c)
                strBody = GoogleJson(Nearest(ToNumber(s(0)), ToNumber(s(1))))
                strType = "application/json; charset=utf-8"
            Case Else
                ctx.Response.StatusCode = 404
                Exit Sub
        End Select

        Dim b() As Byte = New UTF8Encoding(False).GetBytes(strBody)
        ctx.Response.ContentType = strType
        ctx.Response.ContentLength64 = b.Length
        ctx.Response.OutputStream.Write(b, 0, b.Length)
    End Sub

    Private Function ToNumber(ByVal strValue As String) As Double
        Dim dbl As Double = 0
        Double.TryParse(strValue, NumberStyles.Float, CultureInfo.InvariantCulture, dbl)
        Return dbl
    End Function

    ''' <summary>Places whose name or address holds the query, in gazetteer order.</summary>
    Private Function Search(ByVal strQuery As String) As List(Of Place)
        Dim found As New List(Of Place)
        If String.IsNullOrEmpty(strQuery) Then Return found
        For Each p As Place In mPlaces
            If p.strName.Contains(strQuery) OrElse p.strAddress.Contains(strQuery) Then found.Add(p)
        Next
        Return found
    End Function

    ''' <summary>The nearest place, if it lies within MAX_KM; otherwise none.</summary>
    Private Function Nearest(ByVal dblIdo As Double, ByVal dblKeido As Double) As List(Of Place)
        Dim found As New List(Of Place)
        Dim dblBest As Double = MAX_KM
        For Each p As Place In mPlaces
            Dim dblKm As Double = Distance(dblIdo, dblKeido, p.dblIdo, p.dblKeido)
            If dblKm <= dblBest Then
                dblBest = dblKm
                found.Clear()
                found.Add(p)
            End If
        Next
        Return found
    End Function

    ''' <summary>Great-circle distance in km (haversine, earth radius 6371 km).</summary>
    Private Function Distance(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Dim r As Double = Math.PI / 180
        Dim a As Double = Math.Sin((lat2 - lat1) * r / 2) ^ 2 +
            Math.Cos(lat1 * r) * Math.Cos(lat2 * r) * Math.Sin((lon2 - lon1) * r / 2) ^ 2
        Return 2 * 6371 * Math.Asin(Math.Min(1, Math.Sqrt(a)))
    End Function

    ''' <summary>
    ''' The XML the program reads: YDF/ResultInfo/Count, then one Feature per place with Name,
    ''' Geometry (Coordinates "longitude,latitude" as its last child) and Property/Address.
    ''' </summary>
    Private Function Ydf(ByVal places As List(Of Place)) As String
        Dim sb As New StringBuilder
        Dim xs As New XmlWriterSettings
        xs.OmitXmlDeclaration = True
        Using w As XmlWriter = XmlWriter.Create(sb, xs)
            w.WriteStartElement("YDF")
            w.WriteStartElement("ResultInfo")
            w.WriteElementString("Count", places.Count.ToString)
            w.WriteElementString("Total", places.Count.ToString)
            w.WriteElementString("Start", "1")
            w.WriteEndElement()
            For Each p As Place In places
                w.WriteStartElement("Feature")
                w.WriteElementString("Name", p.strName)
                w.WriteStartElement("Geometry")
                w.WriteElementString("Type", "point")
                w.WriteElementString("Coordinates", Num(p.dblKeido) & "," & Num(p.dblIdo))
                w.WriteEndElement()
                w.WriteStartElement("Property")
                w.WriteElementString("Address", p.strAddress)
                w.WriteElementString("Prefecture", p.strPrif)
                w.WriteEndElement()
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End Using
        Return sb.ToString
    End Function

    ''' <summary>The JSON the program cuts apart: results[0].formatted_address, then a status.</summary>
    Private Function GoogleJson(ByVal places As List(Of Place)) As String
        If places.Count = 0 Then
            Return "{" & vbLf & "   ""results"" : []," & vbLf & "   ""status"" : ""ZERO_RESULTS""" & vbLf & "}" & vbLf
        End If
        Dim p As Place = places(0)
        Return "{" & vbLf &
            "   ""results"" : [" & vbLf &
            "      {" & vbLf &
            "         ""formatted_address"" : """ & JsonText("日本、" & p.strAddress) & """," & vbLf &
            "         ""geometry"" : {" & vbLf &
            "            ""location"" : {" & vbLf &
            "               ""lat"" : " & Num(p.dblIdo) & "," & vbLf &
            "               ""lng"" : " & Num(p.dblKeido) & vbLf &
            "            }" & vbLf &
            "         }" & vbLf &
            "      }" & vbLf &
            "   ]," & vbLf &
            "   ""status"" : ""OK""" & vbLf &
            "}" & vbLf
    End Function

    Private Function JsonText(ByVal strValue As String) As String
        Return strValue.Replace("\", "\\").Replace("""", "\""")
    End Function

    Private Function Num(ByVal dbl As Double) As String
        Return dbl.ToString("0.0######", CultureInfo.InvariantCulture)
    End Function

End Module
