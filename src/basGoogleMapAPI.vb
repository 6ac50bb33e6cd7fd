' Converts between Japanese address text and latitude/longitude through the Google geocoding web
' service, with the OLEDB database used as a cache in front of it. It also builds map URLs,
' computes great-circle distances and finds the prefecture in an address. Both geocoding functions
' open the database only when no connection is open, and close it only in that case, so a caller
' that already holds the connection keeps it. Each checks the cache first, calls the service on a
' miss and writes a good answer back. Web and parse errors show a message box and return failed
' instead of throwing.
Option Explicit On

Module basGoogleMapAPI
    ''' <summary>
    ''' This text is handed back as the address name when the reverse-geocoding response carries an
    ''' error or no results.
    ''' </summary>
    Public Const pMSG_ERROR_GOOGLE_API As String = "Get Error:Dairy Request Over"

    Public Function pGoogleAddressName2IdoKeido(ByVal strAddressName As String,
                                                ByRef rIdo As Double, ByRef rKeido As Double,
                                                Optional bolMAddress As Boolean = False) As eRetCode
        'Google maps APIを利用して、住所名称->緯度、経度 の変換を行います.
        '返り値: eRetCode
        '参照渡し: ByRef rIdo As Double, ByRef rKeido As Double

        Dim enmRetC As eRetCode = eRetCode.failed
        ' Records whether this call opened the connection, so that only this call's own connection
        ' is closed on every exit path.
        Dim bolClose As Boolean = False
        Dim r1 As System.Net.WebResponse = Nothing
        Dim st As System.IO.Stream = Nothing
        Dim sr1 As System.IO.StreamReader = Nothing
        Dim xd As System.Xml.XmlDocument = Nothing

        Dim strRes As String = ""
        Dim strMDBmsg As String = ""
        Dim strURL As String = ""

        If Not pbolOLEDBConnect Then
            ' The return value here is replaced later. Whether the connection is usable is judged
            ' by pbolOLEDBConnect instead.
            enmRetC = pConnectPhotoInfoMDB(pOLEDB)
            bolClose = True
        End If

        'MDBにWEB検索した最後のアドレスが登録されている場合は、WEB検索をせずに、戻り値を返します.
        If Not bolMAddress Then
            ' A cache hit returns OK at once and closes the connection first if this call opened
            ' it. When bolMAddress is True the cache is skipped and the service is always queried.
            If pbolOLEDBConnect Then
                'MDB内を検索、住所->緯度経度 
                enmRetC = pOLEDBGetAddressName2IdoKeido(strAddressName, rIdo, rKeido)
                If enmRetC = eRetCode.ok Then
                    If bolClose Then
                        pOLEDBDisConnectDB(pOLEDB)
                    End If
                    Return eRetCode.OK
                End If
            End If
        End If

        strURL = "http://maps.google.com/maps/api/geocode/xml?address="
        ' The address is URL-encoded, so spaces and Japanese characters reach the query intact.
        strURL &= System.Web.HttpUtility.UrlEncode(strAddressName)
        strURL &= "&sensor=true"
        Try
            Dim req1 As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(strURL)
            r1 = req1.GetResponse
            st = r1.GetResponseStream
            sr1 = New System.IO.StreamReader(st)
            strRes = sr1.ReadToEnd
            xd = New System.Xml.XmlDocument
            ' An error or ZERO_RESULTS response sets both coordinates to 0. This makes the check
            ' below return failed and skips the cache write.
            If InStr(strRes, "error_message") > 0 Then
                rIdo = 0
                rKeido = 0
            ElseIf strRes.IndexOf("ZERO_RESULTS") > -1 Then
                rIdo = 0
                rKeido = 0
            Else
                xd.LoadXml(strRes)
                ' Each XmlNode indexer returns the first child element with that name, so only the
                ' first result's location is read.
                rIdo = pIn2Number(xd("GeocodeResponse")("result")("geometry")("location")("lat").InnerText)
                rKeido = pIn2Number(xd("GeocodeResponse")("result")("geometry")("location")("lng").InnerText)
            End If
            sr1.Close()
            st.Close()
            r1.Close()

            ' A coordinate of exactly 0 in either value counts as no answer. The values go through
            ' pSeido before they are cached, into the normal table or, for bolMAddress, through
            ' pOLEDBWriteMAddress.
            If rIdo <> 0 And rKeido <> 0 Then
                rIdo = pSeido(rIdo)
                rKeido = pSeido(rKeido)
                If Not bolMAddress Then
                    enmRetC = pOLEDBWriteIdoKeido2AddressName(rIdo, rKeido, strAddressName, strMDBmsg)
                Else
                    enmRetC = pOLEDBWriteMAddress(rIdo, rKeido, strAddressName)
                End If
            End If

            ' The write result is overwritten here, so the return depends only on having two
            ' nonzero coordinates, not on whether the cache write worked.
            If rIdo <> 0 And rKeido <> 0 Then enmRetC = eRetCode.OK Else enmRetC = eRetCode.failed
            pGoogleAddressName2IdoKeido = enmRetC

        Catch ex As Exception
            MsgBox("pAddressName2IdoKeidoでエラーがありました." & vbCrLf & " " & ex.Message &
                   vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
            pGoogleAddressName2IdoKeido = eRetCode.failed
        Finally
            If sr1 IsNot Nothing Then sr1.Close()
            If st IsNot Nothing Then st.Close()
            If r1 IsNot Nothing Then r1.Close()
        End Try

        ' Runs after both the success path and the Catch, because assigning the function name does
        ' not leave the function.
        If bolClose Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function

    ''' <summary>
    ''' Looks up the address for a coordinate pair. rName and rPrif are cleared at the start, while
    ''' rBookMark is only filled by a cache hit. The database is used only when bolDbCheck is True.
    ''' </summary>
    Public Function pGoogleIdoKeido2AddressName(ByVal dblIdo As Double, ByVal dblKeido As Double,
                                                ByRef rName As String, ByRef rPrif As String, ByRef rBookMark As String,
                                                ByVal bolDbCheck As Boolean) As eRetCode
        'Google maps APIを利用して、緯度、経度->住所名称 の変換を行います.
        '返り値: eRetCode
        '参照渡し: ByRef rName As String, ByRef rPrif As String, ByRef rBookMark As String

        Dim enmRetC As eRetCode = eRetCode.failed
        Dim bolClose As Boolean = False
        Dim r1 As System.Net.WebResponse = Nothing
        Dim st As System.IO.Stream = Nothing
        Dim ss As System.IO.StreamReader = Nothing

        Dim strRes As String = ""
        Dim strURL As String = ""
        Dim strAddressName As String = ""
        Dim s() As String = Nothing

        Dim ix As Integer = 0
        Dim nstart As Integer = 0
        Dim nstart1 As Integer = 0
        Dim lenAddress As Integer = pLenByte("formatted_address")
        Dim lenStr As Integer = 0
        rName = ""
        rPrif = ""

        '存在チェック
        If bolDbCheck Then
            If Not pbolOLEDBConnect Then
                enmRetC = pConnectPhotoInfoMDB(pOLEDB)
                bolClose = True
            End If

            If pbolOLEDBConnect Then
                'MDB内を検索、緯度経度->住所 
                enmRetC = pOLEDBGetIdoKeido2AddressName(dblIdo, dblKeido, rName, rPrif, rBookMark)
                If enmRetC = eRetCode.ok Then
                    If bolClose Then
                        pOLEDBDisConnectDB(pOLEDB)
                    End If
                    Return eRetCode.OK
                End If
            End If
        End If

        'Google maps　APIを利用　Start
        strURL = My.Settings.GoogleApiRoot & "/maps/api/geocode/json?sensor=false&language=ja&latlng="
        strURL &= dblIdo.ToString & ","
        strURL &= dblKeido.ToString
        Try
            Dim wr As System.Net.HttpWebRequest = System.Net.WebRequest.Create(strURL)

            r1 = wr.GetResponse()
            st = r1.GetResponseStream()
            ss = New System.IO.StreamReader(st)
            strRes = ss.ReadToEnd
            ' Error and zero-result responses give rName the error constant. Only a successful
            ' parse sets enmRetC to OK here, so these answers are not written to the cache.
            If InStr(LCase(strRes), "error_message") > 0 Then
                strAddressName = pMSG_ERROR_GOOGLE_API
            ElseIf InStr(LCase(strRes), "zero_results") > 0 Then
                strAddressName = pMSG_ERROR_GOOGLE_API
            Else
                '住所名称を取得
                nstart = InStr(strRes, "formatted_address") + lenAddress + 1
                nstart1 = InStr(nstart, strRes, ":", CompareMethod.Binary) + 1
                nstart1 = InStr(nstart1, strRes, ":", CompareMethod.Binary)
                If nstart1 <> 0 Then
                    strAddressName = Mid(strRes, nstart, nstart1 - nstart)
                    ' The piece before the last comma is the address value's tail. For ` : "X",\n
                    ' "geometry" ` the split gives two pieces, s(0) is ` : "X"`, and removing
                    ' colons and quotes leaves X.
                    s = Split(strAddressName, ",")
                    strAddressName = Trim(s(UBound(s) - 1))
                    strAddressName = Replace(strAddressName, " : ", "").Trim
                    strAddressName = Replace(strAddressName, ":", "").Trim
                    strAddressName = Replace(strAddressName, """", "").Trim
                    nstart1 = InStr(strAddressName, """")
                    If nstart1 > 0 Then
                        strAddressName = Mid(strAddressName, 1, nstart1 - 1)
                    End If

                    ' "日本" found past the middle means the address ends with the country. The
                    ' words are then rejoined in reverse, without the last two. For "A B C D 日本",
                    ' UBound is 4, the loop runs from 2 down to 0, and the result is "CBA".
                    nstart = strAddressName.IndexOf("日本")
                    lenStr = strAddressName.Length
                    If nstart > 0 Then
                        If nstart > lenStr / 2 Then
                            s = Split(strAddressName, " ")
                            If UBound(s) > 2 Then
                                strAddressName = ""
                                For ix = UBound(s) - 2 To 0 Step -1
                                    strAddressName = strAddressName & s(ix)
                                Next ix
                            End If
                        End If
                    End If
                    ' A leading "日本、" is removed, and an address that then starts with "〒" is
                    ' passed to pDeleteAddressName2PostNo.
                    strAddressName = Replace(strAddressName, "日本、", "")
                    If strAddressName.IndexOf("〒") = 0 Then
                        strAddressName = pDeleteAddressName2PostNo(strAddressName)
                    End If
                    enmRetC = eRetCode.OK
                End If
            End If
            rName = strAddressName
            ' The prefecture is filled from the name only when no earlier step set it. This also
            ' runs on the error constant, which then usually yields "".
            If rName.Length > 0 AndAlso rPrif.Length = 0 Then
                rPrif = getAddressName2Prif(rName)
            End If

            ss.Close()
            st.Close()
            r1.Close()
            'Google maps Google maps　APIを利用　End

            '存在しない場合MDBに登録
            If enmRetC = eRetCode.OK And bolDbCheck Then
                enmRetC = pOLEDBWriteIdoKeido2AddressName(dblIdo, dblKeido, rName, rPrif)
            End If

            pGoogleIdoKeido2AddressName = enmRetC

        Catch ex As Exception
            MsgBox("pGoogleIdoKeido2AddressNameでエラーがありました." & vbCrLf & " " & ex.Message &
                   vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
            pGoogleIdoKeido2AddressName = eRetCode.failed
        Finally
            If ss IsNot Nothing Then ss.Close()
            If st IsNot Nothing Then st.Close()
            If r1 IsNot Nothing Then r1.Close()
        End Try

        If bolClose Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function

    ''' <summary>
    ''' Both coordinates are written with fixed "N" and "E" prefixes. The span and zoom 18 are
    ''' constants, and the ByRef arguments are not changed.
    ''' </summary>
    Public Function pGetURLgoogleMap(ByRef dblIdo As Double, ByRef dblKeido As Double) As String
        '緯度と経度を指定して、それにあったGoogleマップのURLを返す
        'http://maps.google.com/maps?f=q&hl=ja&q=N34.940084+E138.96415&ie=UTF8&om=1&ll=34.940084,138.96415&spn=0.101457,0.136127&z=18&iwloc=addr

        Return "http://maps.google.com/maps?f=q&hl=ja&q=N" & dblIdo.ToString & "+E" & dblKeido.ToString &
            "&ie=UTF8&om=1&ll=" & dblIdo.ToString & "," & dblKeido.ToString & "&spn=0.101457,0.136127&z=18&iwloc=addr"

    End Function

    Public Function pCalcDistanceTo2Point(ByVal dblIdoFrom As Double, ByVal dblKeidoFrom As Double,
                                          ByVal dblIdoTo As Double, ByVal dblKeidoTo As Double) As Double
        '2点間の距離を取得する
        '2014/12/29
        Const PI As Double = 3.1415926535897931
        ' Converts degrees to radians. For example, 35° becomes 35 × π / 180 ≈ 0.6109 rad.
        Dim lonFrom As Double = dblKeidoFrom * PI / 180
        Dim latFrom As Double = dblIdoFrom * PI / 180
        Dim lonTo As Double = dblKeidoTo * PI / 180
        Dim latTo As Double = dblIdoTo * PI / 180

        ' X is the cosine of the central angle between the points, from the spherical law of
        ' cosines.
        Dim X As Double = Math.Sin(latFrom) * Math.Sin(latTo) +
            Math.Cos(latFrom) * Math.Cos(latTo) * Math.Cos(lonTo - lonFrom)
        ' Rounding can push X just above 1 for equal or very close points. Clamping keeps -X*X+1
        ' from going negative under Sqrt.
        If X > 1 Then X = 1
        ' Atan(-X/Sqrt(1-X²)) + π/2 equals the arccos of X, so d is the arc length in meters on a
        ' sphere with a radius of 6378137 m. For equal points X is 1, the division gives
        ' -Infinity, Atan returns -π/2, and d is 0.
        Dim d As Double = 6378137.0 * (Math.Atan(-X / Math.Sqrt(-X * X + 1)) + PI / 2)

        ' The result is in kilometers.
        Return d / 1000
    End Function

    ''' <summary>
    ''' Uses the same law-of-cosines formula and km result as pCalcDistanceTo2Point, but without
    ''' clamping X to 1.
    ''' </summary>
    Public Function Getdistance(ByVal latitudeFrom As Double, ByVal longitudeFrom As Double,
                                ByVal latitudeTo As Double, ByVal longitudeTo As Double) As Double
        '2点間の距離を測る
        'http://www.thinkit.co.jp/free/article/0602/14/5/
        Dim radLongitudeFrom As Double = longitudeFrom * Math.PI / 180
        Dim radLatitudeFrom As Double = latitudeFrom * Math.PI / 180
        Dim radLongitudeTo As Double = longitudeTo * Math.PI / 180
        Dim radLatitudeTo As Double = latitudeTo * Math.PI / 180

        Dim X As Double = Math.Sin(radLatitudeFrom) * Math.Sin(radLatitudeTo) +
                Math.Cos(radLatitudeFrom) * Math.Cos(radLatitudeTo) * Math.Cos(radLongitudeTo - radLongitudeFrom)
        Dim m As Double = 6378137.0 * (Math.Atan(-X / Math.Sqrt(-X * X + 1)) + Math.PI / 2)
        Return m / 1000
    End Function

    ''' <summary>
    ''' Returns the first prefecture, in the order of the list, that occurs anywhere in the address,
    ''' or "" when none does. "東京都港区" matches at ix 12 and returns "東京都".
    ''' </summary>
    Private Function getAddressName2Prif(ByVal strAddress As String) As String
        Dim strCity As String = ""
        Dim strPrif As String = ""
        Dim ix As Integer = 0

        ' Cases 0 to 46 cover the prefectures. For ix 47 to 50 no case matches, so strPrif keeps
        ' the value from case 46.
        For ix = 0 To 50
            Select Case ix
                Case 0
                    strPrif = "北海道"
                Case 1
                    strPrif = "青森県"
                Case 2
                    strPrif = "岩手県"
                Case 3
                    strPrif = "宮城県"
                Case 4
                    strPrif = "秋田県"
                Case 5
                    strPrif = "山形県"
                Case 6
                    strPrif = "福島県"
                Case 7
                    strPrif = "茨城県"
                Case 8
                    strPrif = "栃木県"
                Case 9
                    strPrif = "群馬県"
                Case 10
                    strPrif = "埼玉県"
                Case 11
                    strPrif = "千葉県"
                Case 12
                    strPrif = "東京都"
                Case 13
                    strPrif = "神奈川県"
                Case 14
                    strPrif = "新潟県"
                Case 15
                    strPrif = "富山県"
                Case 16
                    strPrif = "石川県"
                Case 17
                    strPrif = "福井県"
                Case 18
                    strPrif = "山梨県"
                Case 19
                    strPrif = "長野県"
                Case 20
                    strPrif = "岐阜県"
                Case 21
                    strPrif = "静岡県"
                Case 22
                    strPrif = "愛知県"
                Case 23
                    strPrif = "三重県"
                Case 24
                    strPrif = "滋賀県"
                Case 25
                    strPrif = "京都府"
                Case 26
                    strPrif = "大阪府"
                Case 27
                    strPrif = "兵庫県"
                Case 28
                    strPrif = "奈良県"
                Case 29
                    strPrif = "和歌山県"
                Case 30
                    strPrif = "鳥取県"
                Case 31
                    strPrif = "島根県"
                Case 32
                    strPrif = "岡山県"
                Case 33
                    strPrif = "広島県"
                Case 34
                    strPrif = "山口県"
                Case 35
                    strPrif = "徳島県"
                Case 36
                    strPrif = "香川県"
                Case 37
                    strPrif = "愛媛県"
                Case 38
                    strPrif = "高知県"
                Case 39
                    strPrif = "福岡県"
                Case 40
                    strPrif = "佐賀県"
                Case 41
                    strPrif = "長崎県"
                Case 42
                    strPrif = "熊本県"
                Case 43
                    strPrif = "大分県"
                Case 44
                    strPrif = "宮崎県"
                Case 45
                    strPrif = "鹿児島県"
                Case 46
                    strPrif = "沖縄県"

            End Select
            ' A substring match anywhere in the text counts, not only at the start.
            If strAddress.IndexOf(strPrif) > -1 Then
                strCity = strPrif
                Exit For
            End If
        Next
        Return strCity
    End Function
End Module
