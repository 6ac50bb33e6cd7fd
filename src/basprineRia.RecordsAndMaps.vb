' Holds shared record and settings structures, an update of one photo record's color in the Access
' database, small string and number helpers, and builders that return map URLs or whole HTML map
' pages for Google Maps, the GSI map site and Bing Maps. The HTML pages send map clicks back to
' the hosting program through window.external, calling MouseClick for the Google page and
' MouseClickBing for the Bing pages. The color update opens the shared connection pOLEDB only when
' basAccessDB.pbolOLEDBConnect is False, and closes it only in that case, so a caller that already
' holds the connection keeps it open. The font size helper both returns its value and stores it in
' pintFontSize.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module basprineRia

    ''' <summary>
    ''' Shared connection used by pOLEDBUpdateTJPGINFOColor, which connects it only when
    ''' basAccessDB.pbolOLEDBConnect is False and otherwise reuses it as it is.
    ''' </summary>
    Public pOLEDB As OleDb.OleDbConnection
    ''' <summary>
    ''' Holds one photo record's values together with Boolean switches that choose which groups of
    ''' fields an update writes; infJPG carries the image's own information as a basJPGInfo.pinfJPG.
    ''' </summary>
    Public Structure pInftJPGinf
        Dim bolUpDateIdoKeido As Boolean 'DBを更新するかどうか
        Dim bolUpdateAttribute As Boolean   '画面から画面項目属性を更新(地図に記録画像となど)
        Dim bolUpdateAllFeild As Boolean    '地図に記録せず更新
        Dim bolUpdateDetail As Boolean  '詳細情報も更新
        Dim bolUpDateBriteness As Boolean   '画面から明るさが更新可能
        Dim bolNotUpDateComment As Boolean  'コメントを更新させない
        Dim bolUpDate撮影日Only As Boolean
        Dim strId As String
        Dim strKey As String
        Dim dblIdo As Double
        Dim dblKeido As Double
        Dim strアルバム名 As String
        Dim str分類 As String
        Dim str施設店舗 As String
        Dim strコメント As String
        Dim str星 As String
        Dim strURL As String
        Dim intDustBoxFlg As Integer
        Dim dat撮影日 As System.DateTime
        Dim strTEL As String
        Dim strおススメ度 As String 'B,G,R
        Dim str食べたもの As String
        Dim int価格 As Integer
        Dim str味 As String
        Dim strだし As String
        Dim strあっさりこってり As String
        Dim strめん As String
        Dim str辛さ As String
        Dim strとっぴんぐ As String
        Dim str混み具合 As String
        Dim str待ち時間 As String
        Dim int明るさ As Integer
        Dim strColor As String
        Dim str住所名 As String
        Dim intいいね As Integer
        Dim int回転角度 As Integer
        Dim infJPG As basJPGInfo.pinfJPG
    End Structure
    ''' <summary>
    ''' Settings with font color and size kept as strings, Boolean switches for which items are
    ''' included, and an interval.
    ''' </summary>
    Public Structure pinfPhotoFrame
        Dim strBuruiHeader As String
        Dim strFontColor As String
        Dim strFontSize As String
        Dim strPathPut As String
        Dim strPutRule As String
        Dim strSeido As String
        Dim bolAddress As Boolean
        Dim bolBunrui As Boolean
        Dim bolComment As Boolean
        Dim bolStar As Boolean
        Dim bolTenpo As Boolean
        Dim bolPhotoDateTime As Boolean
        Dim bolPhotoDate As Boolean
        Dim bolPutMap As Boolean
        Dim bolGood As Boolean
        Dim intInterval As Integer
        Dim bolGetData As Boolean
    End Structure
    ''' <summary>
    ''' Eight title strings kept side by side in one value.
    ''' </summary>
    Public Structure pinfDetailTitle
        Dim strTitle01 As String
        Dim strTitle02 As String
        Dim strTitle03 As String
        Dim strTitle04 As String
        Dim strTitle05 As String
        Dim strTitle06 As String
        Dim strTitle07 As String
        Dim strTitle08 As String
    End Structure
    ''' <summary>
    ''' pSetFontSizeValue maps 小 to 35, 中 to 30 and 大 to 25, and any other name falls back to 30.
    ''' </summary>
    Public Const pINT_FONT_SIZE_01 As Integer = 35
    Public Const pINT_FONT_SIZE_02 As Integer = 30
    Public Const pINT_FONT_SIZE_03 As Integer = 25
    ''' <summary>
    ''' pGoogleMap compares strMapType with this text exactly; any other value, including Nothing,
    ''' gives the hybrid map with a rotate control.
    ''' </summary>
    Public Const pMSG_MAP_TYPE_地図 As String = "地図"

    ''' <summary>
    ''' Sets the color column and stamps 更新日 with the current time on every T_JPGINFO row whose
    ''' ファイルキー equals strKey, then returns ok or failed. It returns ok even when no row matches,
    ''' because only an exception makes it fail.
    ''' </summary>
    Public Function pOLEDBUpdateTJPGINFOColor(strKey As String, strColor As String) As basComm.eRetCode
        Dim lngRet As basComm.eRetCode = basComm.eRetCode.failed
        Dim 各変数 As OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand()
        Dim 各SQL As String = ""
        Dim bolDBCon As Boolean = False

        ' The connection is opened only when no open one is reported; if that fails, the function
        ' returns before the command is used.
        If basAccessDB.pbolOLEDBConnect = False Then
            basComm.pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If basComm.pRetVal = basComm.eRetCode.failed Then Return basComm.eRetCode.failed
            ' Marks that this call opened the connection, so that it, and only it, closes the
            ' connection at the end.
            bolDBCon = True
        End If
        各変数.Connection = pOLEDB

        ' The update date goes into the SQL as a # delimited date literal, while color and key go
        ' in as parameters. OLE DB binds ? placeholders by position, so the color parameter must
        ' be added before the key parameter; the @ names are not matched. A Nothing color or key
        ' is sent as an empty string.
        Try
            各SQL = " UpDate T_JPGINFO "
            '更新項目
            各SQL &= " Set "
            '更新日をセット
            各SQL &= " 更新日 = #" & Format(Now(), "yyyy/MM/dd HH:mm:ss") & "#"
            '表示色を更新
            各SQL &= " ,色変換 = ? "

            '更新対象項目
            各SQL &= " Where ファイルキー = ?"
            各変数.CommandText = 各SQL
            各変数.Parameters.AddWithValue("@色変換", If(strColor, ""))
            各変数.Parameters.AddWithValue("@ファイルキー", If(strKey, ""))

            '実行
            Call 各変数.ExecuteNonQuery()
            ' Reached only after ExecuteNonQuery returns without an exception; the number of
            ' changed rows is not checked.
            lngRet = basComm.eRetCode.ok


        Catch ex As Exception
            ' The error is shown to the user and not rethrown, so the caller only sees failed.
            VB.MsgBox("pOLEDBUpdateTJPGINFOColorで処理エラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", vbOKOnly + vbCritical, "確認")
        Finally
            ' The command is disposed on both the success path and the error path; the connection
            ' is not closed here.
            Call 各変数.Dispose()
        End Try

        ' Runs after the Try block, so a connection opened here is closed even when the update
        ' threw.
        If bolDBCon Then Call basAccessDB.pOLEDBDisConnectDB(pOLEDB)

        pOLEDBUpdateTJPGINFOColor = lngRet

    End Function
    ''' <summary>
    ''' Returns the address without a leading postal code. Example: "〒123-4567 東京都" has 〒 at index 0
    ''' and a space at index 9. Mid is 1-based, so position 10 starts at the space itself, and Trim
    ''' removes it, which gives "東京都". Text that does not start with 〒, or that has no space, is
    ''' only trimmed. A Nothing argument throws at the first IndexOf.
    ''' </summary>
    Public Function pDeleteAddressName2PostNo(strAddrName As String) As String
        '       住所を地図にセットする場合、郵便番号が文字として入っているので
        '       住所の先頭から郵便番号(〒...)を削除する
        '
        Dim w文字は As Integer
        Dim w空白は As Integer
        pDeleteAddressName2PostNo = strAddrName
        w文字は = strAddrName.IndexOf("〒")
        w空白は = strAddrName.IndexOf(" ")
        If w空白は = -1 OrElse (strAddrName.IndexOf("　") >= 0 AndAlso strAddrName.IndexOf("　") < w空白は) Then
            ' Whichever space comes first, half-width or full-width, is used as the separator.
            w空白は = strAddrName.IndexOf("　")
        End If
        '〒 文字ではじまっていればそれを除く
        If w文字は = 0 AndAlso w空白は >= 0 Then
            ' Only runs when 〒 is the very first character and a separator was found. A 〒 later in
            ' the text is left in place.
            pDeleteAddressName2PostNo = Mid(strAddrName, w空白は + 1)
        End If
        pDeleteAddressName2PostNo = pDeleteAddressName2PostNo.Trim

    End Function
    ''' <summary>
    ''' Rounds to the nearest multiple of 10, with halves going away from zero. Integer division \
    ''' truncates toward zero, so the ±5 offset does the rounding. For example 14 gives 19\10=1, so
    ''' 10; 15 gives 20\10=2, so 20; -15 gives -20\10=-2, so -20; -14 gives -19\10=-1, so -10.
    ''' </summary>
    Public Function pBrightness10(intBrightness As Integer) As Integer
        '       輝度を変換
        '       変換された値を返す
        '***************************************************************************************************
        Dim w輝度 As Integer = 0
        If intBrightness = 0 Then
            w輝度 = 0
        ElseIf intBrightness > 0 Then
            w輝度 = ((intBrightness + 5) \ 10) * 10
        Else
            w輝度 = ((intBrightness - 5) \ 10) * 10
        End If
        pBrightness10 = w輝度
    End Function
    Private Function mJsString(strValue As String) As String
        ' スクリプト文字列リテラル内に置ける形へ変換
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In If(strValue, "")
            If AscW(c) < 32 OrElse "\""'<>&".IndexOf(c) >= 0 OrElse c = ChrW(&H2028) OrElse c = ChrW(&H2029) Then
                sb.Append("\u" & AscW(c).ToString("x4"))
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Builds the URL from lat and lng only, with zoom fixed at 18, span 0.1 and a fixed query; the
    ''' other parameters do not affect the result.
    ''' </summary>
    Public Function pGoogleMapURL(ByRef lat As Double, ByRef lng As Double, ByRef intZoom As Integer, ByRef strTitle As String _
                                                    , ByRef strMapType As String, ByRef bolChkMarkNasuby As Boolean _
                                                    , ByRef bolMapPut2Jpg As Boolean, ByRef strAddressName As String) As String
        Dim strHTML As String
        strHTML = "http://maps.google.co.jp/maps?&hl=ja&geocode=&q=%E6%96%B0%E5%AE%BF&ie=UTF8&ll=" & lat.ToString & "," & lng.ToString & "&spn=0.1,0.1&z=18"
        Return strHTML

    End Function
    ''' <summary>
    ''' Returns a whole HTML page that loads the Google Maps script with mKEY_GOOGLE_API. The page
    ''' centers a bouncing marker at lat/lng with the given zoom and forwards map clicks to the
    ''' host. When bolMapPut2Jpg is True, the map-type buttons are replaced by the address text and
    ''' the map area is made taller.
    ''' </summary>
    Public Function pGoogleMap(ByRef lat As Double, ByRef lng As Double, ByRef intZoom As Integer, ByRef strTitle As String _
                                                    , ByRef strMapType As String, ByRef bolChkMarkNasuby As Boolean _
                                                    , ByRef bolMapPut2Jpg As Boolean, ByRef strAddressName As String) As String
        Dim strHTML As String

        strHTML = ""
        strHTML &= "<html>" & vbNewLine
        strHTML &= "<head>" & vbNewLine
        strHTML &= "<meta name=""viewport""http-equiv=""x-ua-compatible"" content=""initial-scale=1.0, user-scalable=no,IE=edge"" />" & vbNewLine

        strHTML &= "<script type=""text/javascript"" src=""http://maps.google.com/maps/api/js?key=" & mKEY_GOOGLE_API & """></script>" & vbNewLine
        strHTML &= "<script type=""text/javascript"">" & vbNewLine
        strHTML &= "   var map;" & vbNewLine
        strHTML &= "   function init() {" & vbNewLine

        ' The coordinates and zoom are written directly into the script as number literals.
        strHTML &= "       var latlng = new google.maps.LatLng(" & lat.ToString.Trim & "," & lng.ToString.Trim & ");" & vbNewLine
        strHTML &= "       var myOptions = {" & vbNewLine
        strHTML &= "           zoom: " & intZoom.ToString & vbNewLine
        strHTML &= "           ,center: latlng" & vbNewLine


        If strMapType = pMSG_MAP_TYPE_地図 Then
            strHTML &= "           ,mapTypeId: google.maps.MapTypeId.ROADMAP" & vbNewLine
        Else
            strHTML &= "           ,mapTypeId: google.maps.MapTypeId.HYBRID" & vbNewLine
            strHTML &= "           ,rotateControl : true , rotateControlOptions : { position : google.maps.ControlPosition.RIGHT_CENTER }" & vbNewLine
        End If
        strHTML &= "           ,scaleControl: true" & vbNewLine
        strHTML &= "           ,overviewMapControl:true" & vbNewLine
        strHTML &= "           ,overviewMapControlOptions:{" & vbNewLine
        strHTML &= "               opened: true" & vbNewLine
        strHTML &= "           }" & vbNewLine
        strHTML &= "       };" & vbNewLine
        ' objMap is assigned without var, so setRoadmap, setSatellite and setTerrain, which are
        ' defined outside init, can reach the same map object.
        strHTML &= "       objMap = new google.maps.Map(document.getElementById('map_canvas'), myOptions);" & vbNewLine
        strHTML &= "       objMap.setTilt(0);" & vbNewLine


        ' makerImg is declared only under this flag, and the icon line further down uses it only
        ' under the same flag, so both checks must change together.
        If bolChkMarkNasuby Then
            strHTML &= "      var makerImg = 'http://marker.example/jpg/marker.png';"
        End If
        strHTML &= "       var objMarker = new google.maps.Marker({" & vbNewLine
        strHTML &= "           position: latlng " & vbNewLine
        ' The title goes inside double-quoted JavaScript strings, so it passes through mJsString
        ' first.
        strHTML &= "           ,title: """ & mJsString(strTitle) & """" & vbNewLine
        strHTML &= "           ,content: """ & mJsString(strTitle) & """" & vbNewLine

        If bolChkMarkNasuby Then
            strHTML &= "           ,icon: makerImg "
        End If

        strHTML &= "           ,map: objMap" & vbNewLine
        strHTML &= "           ,animation : google.maps.Animation.BOUNCE" & vbNewLine
        strHTML &= "           ,clickable : false" & vbNewLine
        strHTML &= "       });" & vbNewLine

        ' An info window's content is read as HTML, so the title is HTML-encoded first and then
        ' escaped with mJsString for the single-quoted string.
        strHTML &= "       var objInfoWindow = new google.maps.InfoWindow({"
        strHTML &= "           content:'" & mJsString(System.Net.WebUtility.HtmlEncode(If(strTitle, ""))) & "'"
        strHTML &= "       });"


        ' Map clicks are passed to mouseClick with the clicked coordinates.
        strHTML &= "       google.maps.event.addListener(objMap, 'click', function(event) {" & vbNewLine
        strHTML &= "           mouseClick(event.latLng);" & vbNewLine
        strHTML &= "       });" & vbNewLine
        strHTML &= "   }" & vbNewLine


        strHTML &= "   function setRoadmap() {" & vbNewLine
        strHTML &= "       objMap.setMapTypeId(google.maps.MapTypeId.ROADMAP);" & vbNewLine
        strHTML &= "   }" & vbNewLine
        '        SATELLITE
        strHTML &= "   function setSatellite() {" & vbNewLine
        strHTML &= "       objMap.setMapTypeId(google.maps.MapTypeId.HYBRID);" & vbNewLine
        strHTML &= "   }" & vbNewLine
        '        TERRAIN
        strHTML &= "   function setTerrain() {" & vbNewLine
        strHTML &= "       objMap.setMapTypeId(google.maps.MapTypeId.TERRAIN);" & vbNewLine
        strHTML &= "   }" & vbNewLine

        ' The object the host exposes as window.external must provide MouseClick(latitude,
        ' longitude), or clicks raise a script error.
        strHTML &= "   function mouseClick(location) {" & vbNewLine
        strHTML &= "       window.external.MouseClick(location.lat(), location.lng());"
        strHTML &= "   }" & vbNewLine

        strHTML &= "</script>" & vbNewLine
        strHTML &= "</head>" & vbNewLine
        ' init runs on load, after the map_canvas div it looks up already exists.
        strHTML &= "<body onload=""init()"">" & vbNewLine
        ' Without buttons the map area takes 95% of the height instead of 90%.
        If bolMapPut2Jpg = False Then
            strHTML &= "<div id=""map_canvas"" style=""width:100%; height:90%""></div>" & vbNewLine
        Else
            strHTML &= "<div id=""map_canvas"" style=""width:100%; height:95%""></div>" & vbNewLine
        End If


        strHTML &= "<p>" & vbNewLine
        If bolMapPut2Jpg = False Then
            strHTML &= "<input type=""button"" id=""roadmap"" value=""地図"" onclick=""setRoadmap()"" />" & vbNewLine
            strHTML &= "<input type=""button"" id=""satellite"" value=""航空写真"" onclick=""setSatellite()"" />" & vbNewLine
            strHTML &= "<input type=""button"" id=""terrain"" value=""地形"" onclick=""setTerrain()"" />" & vbNewLine

        Else
            ' In the JPG layout this text takes the place of the three map-type buttons.
            strHTML &= " " & strAddressName & "<br>"
        End If
        strHTML &= "</p>" & vbNewLine


        strHTML &= "</body>" & vbNewLine
        strHTML &= "</html>"


        Return strHTML
    End Function
    ''' <summary>
    ''' Builds a GSI map URL from zoom, lat and lng. The zoom is capped at 18, and because intZoom
    ''' is ByRef, the caller's variable is lowered too; for example 20 becomes 18 in both places.
    ''' </summary>
    Public Function pMapsGsi(ByRef lat As Double, ByRef lng As Double, ByRef intZoom As Integer, ByRef strTitle As String) As String
        Dim strHTML As String

        If intZoom > 18 Then intZoom = 18

        strHTML = "http://maps.gsi.go.jp/#" & intZoom.ToString & "/" & lat.ToString & "/" & lng.ToString & "&outtype=JSON"

        Return strHTML
    End Function
    ''' <summary>
    ''' Returns a Bing Maps V7 page whose map centers on lat/lng with the given zoom. bolPhotoMap
    ''' chooses bird's-eye or road view, and bolChkMarkNasuby chooses the custom 64×64 pin or a pin
    ''' labeled "!". Map clicks go back to the host through MouseClickBing.
    ''' </summary>
    Public Function pMapsBingV7(ByRef lat As Double, ByRef lng As Double, ByRef intZoom As Integer, ByRef strTitle As String _
                                                    , ByRef bolChkMarkNasuby As Boolean, ByRef bolPhotoMap As Boolean) As String
        Dim strHTML As String

        strHTML = ""
        strHTML = "<!DOCTYPE html>" & vbNewLine
        strHTML &= "<html>" & vbNewLine
        strHTML &= "<head>" & vbNewLine
        strHTML &= "<meta http-equiv=""Content-Type""" & "content=""text/html; charset=utf-8"" />" & vbNewLine
        strHTML &= "<title>" & strTitle & "</title>" & vbNewLine
        strHTML &= "</head>" & vbNewLine
        strHTML &= "<body>" & vbNewLine
        strHTML &= "<div id=""myMap""></div>" & vbNewLine
        strHTML &= "<script type=""text/javascript"""
        strHTML &= " src=""http://ecn.dev.virtualearth.net/mapcontrol/mapcontrol.ashx?v=7.0&mkt=ja-JP""></script>" & vbNewLine
        strHTML &= "<script type=""text/javascript"">" & vbNewLine

        strHTML &= "var m" & ChrW(&H3000) & "= null;" & vbNewLine
        strHTML &= "var map;" & vbNewLine

        strHTML &= "function GetMap() {   " & vbNewLine

        strHTML &= " map = new Microsoft.Maps.Map(" & vbNewLine
        strHTML &= "        document.getElementById(""myMap"")" & vbNewLine
        strHTML &= "         ,{" & vbNewLine
        strHTML &= "            credentials: ""YOUR_BING_MAPS_KEY""" & vbNewLine
        strHTML &= "            ,center: new Microsoft.Maps.Location(" & lat.ToString & "," & lng.ToString & ")" & vbNewLine

        ' bird's-eye is used for the photo view here, while the V8 builder uses aerial.
        If bolPhotoMap Then
            strHTML &= "            ,mapTypeId: Microsoft.Maps.MapTypeId.birdseye" & vbNewLine
        Else
            strHTML &= "            ,mapTypeId: Microsoft.Maps.MapTypeId.road" & vbNewLine
        End If

        strHTML &= "            ,zoom: " & intZoom & vbNewLine
        strHTML &= "          }" & vbNewLine
        strHTML &= "     );" & vbNewLine

        ' Anchoring at (31,31) on a 64×64 icon puts the icon's center on the map center.
        If bolChkMarkNasuby Then
            strHTML &= " var pinOptions = {"
            strHTML &= "    anchor: new Microsoft.Maps.Point(31, 31)"
            strHTML &= "    ,icon:" & Chr(34) & "http://marker.example/jpg/marker.png" & Chr(34)
            strHTML &= "    ,width: 64"
            strHTML &= "    ,height: 64};"
            strHTML &= " "
            strHTML &= "    var pin = new Microsoft.Maps.Pushpin(map.getCenter(), pinOptions);" & vbNewLine
        Else
            strHTML &= "    var pin = new Microsoft.Maps.Pushpin(map.getCenter(), { text: '!' });" & vbNewLine
        End If

        strHTML &= "    map.entities.push(pin);" & vbNewLine

        strHTML &= ""
        ' The click's pixel position is turned into a map location before it goes to the host's
        ' MouseClickBing.
        strHTML &= "    var mapClick = Microsoft.Maps.Events.addHandler(map, 'click', function(e) {" & vbNewLine
        strHTML &= "      var point = new Microsoft.Maps.Point(e.getX(), e.getY());" & vbNewLine
        strHTML &= "      var loc = e.target.tryPixelToLocation(point);" & vbNewLine
        strHTML &= "           window.external.MouseClickBing(loc.latitude, loc.longitude);" & vbNewLine
        strHTML &= "    });" & vbNewLine
        strHTML &= "}" & vbNewLine
        ' GetMap is called directly, right after the control script tag, because that tag loads
        ' without async and has already run.
        strHTML &= "GetMap();" & vbNewLine
        strHTML &= "</script>" & vbNewLine
        strHTML &= "</body>" & vbNewLine
        strHTML &= "</html>" & vbNewLine

        Return strHTML
    End Function
    Public Function pMapsBingV8Test(ByRef lat As Double, ByRef lng As Double, ByRef intZoom As Integer, ByRef strTitle As String _
                                                    , ByRef bolChkMarkNasuby As Boolean, ByRef bolPhotoMap As Boolean) As String

        Return ""

    End Function
    ''' <summary>
    ''' Writes value as a DWORD named appName under HKCU\Software\Microsoft\Internet
    ''' Explorer\Main\FeatureControl\feature. CreateSubKey opens the key or creates it, and Using
    ''' closes it again.
    ''' </summary>
    Private Sub SetBrowserFratureControlKey(ByVal feature As String, ByVal appName As String, ByVal value As Integer)
        Dim regPath As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\"
        Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(regPath & feature)
            regKey.SetValue(appName, value, Microsoft.Win32.RegistryValueKind.DWord)
        End Using
    End Sub
    ''' <summary>
    ''' The setting is keyed by the running executable's file name, so a renamed executable has no
    ''' setting until this runs under the new name.
    ''' </summary>
    Private Sub SetBrowserFeatureControl()
        ' FeatureControlを設定するブラウザ起動モジュール名(プログラム名)を取得
        Dim appName As String = System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName)

        ' FEATURE_BROWSER_EMULATION: IE9+ ブラウザエミュレーション設定
        SetBrowserFratureControlKey("FEATURE_BROWSER_EMULATION", appName, 11000)

    End Sub
    ''' <summary>
    ''' Returns a Bing Maps V8 page sized intW by intH pixels; note that the height comes before the
    ''' width in the parameters. The control script loads with async and callback=GetMap, so GetMap
    ''' runs once the script arrives and is not called inline. Pins and click forwarding work as in
    ''' pMapsBingV7, and bolPhotoMap chooses aerial view instead of bird's-eye.
    ''' </summary>
    Public Function pMapsBingV8(ByRef lat As Double, ByRef lng As Double, ByRef intZoom As Integer, ByRef strTitle As String _
                                                    , ByRef bolChkMarkNasuby As Boolean, ByRef bolPhotoMap As Boolean, ByRef intH As Integer, intW As Integer) As String
        Dim strHTML As String

        strHTML = ""
        strHTML = "<!DOCTYPE html>" & vbNewLine
        strHTML &= "<html>" & vbNewLine
        strHTML &= "<head>" & vbNewLine
        strHTML &= "<meta charset=""utf-8"" />" & vbNewLine
        ' Unlike the V7 page, the title is HTML-encoded here; Nothing gives an empty title.
        strHTML &= "<title>" & System.Net.WebUtility.HtmlEncode(If(strTitle, "")) & "</title>" & vbNewLine

        strHTML &= "<script type='text/javascript'" & vbNewLine
        strHTML &= " src='http://www.bing.com/api/maps/mapcontrol?callback=GetMap' async defer></script>" & vbNewLine

        strHTML &= "<script type='text/javascript'>" & vbNewLine
        strHTML &= "function GetMap()" & vbNewLine
        strHTML &= " {   " & vbNewLine
        strHTML &= "         var map = new Microsoft.Maps.Map('#myMap'" & vbNewLine
        strHTML &= "          ,{" & vbNewLine
        strHTML &= "            credentials: 'YOUR_BING_MAPS_KEY'" & vbNewLine
        strHTML &= "            ,center: new Microsoft.Maps.Location(" & lat.ToString & "," & lng.ToString & ")" & vbNewLine

        If bolPhotoMap Then
            strHTML &= "            ,mapTypeId: Microsoft.Maps.MapTypeId.aerial" & vbNewLine
        Else
            strHTML &= "            ,mapTypeId: Microsoft.Maps.MapTypeId.road" & vbNewLine
        End If

        strHTML &= "            ,zoom: " & intZoom & vbNewLine

        strHTML &= "            });" & vbNewLine

        If bolChkMarkNasuby Then
            strHTML &= " var pinOptions = {"
            strHTML &= "    anchor: new Microsoft.Maps.Point(31, 31)"
            strHTML &= "    ,icon:" & Chr(34) & "http://marker.example/jpg/marker.png" & Chr(34)
            strHTML &= "    ,width: 64"
            strHTML &= "    ,height: 64};"
            strHTML &= " "
            strHTML &= "    var pin = new Microsoft.Maps.Pushpin(map.getCenter(), pinOptions);" & vbNewLine
        Else
            strHTML &= "    var pin = new Microsoft.Maps.Pushpin(map.getCenter(), { text: '!' });" & vbNewLine
        End If
        strHTML &= "    map.entities.push(pin);" & vbNewLine

        strHTML &= ""
        strHTML &= "    var mapClick = Microsoft.Maps.Events.addHandler(map, 'click', function(e) {" & vbNewLine
        strHTML &= "    var point = new Microsoft.Maps.Point(e.getX(), e.getY());" & vbNewLine
        strHTML &= "    var loc = e.target.tryPixelToLocation(point);" & vbNewLine
        strHTML &= "           window.external.MouseClickBing(loc.latitude, loc.longitude);" & vbNewLine
        strHTML &= "    });" & vbNewLine
        strHTML &= "}" & vbNewLine

        strHTML &= "</script>" & vbNewLine
        strHTML &= "</head>" & vbNewLine
        strHTML &= "<body>" & vbNewLine
        strHTML &= "<div id=""myMap"""
        ' The map div has no size of its own, so the page's map area is exactly intW by intH
        ' pixels.
        strHTML &= " style=""position:relative;width:" & intW & "px;height:" & intH & "px;"">"
        strHTML &= "</div>" & vbNewLine
        strHTML &= "</body>" & vbNewLine
        strHTML &= "</html>" & vbNewLine

        pMapsBingV8 = strHTML
    End Function
    ''' <summary>
    ''' Matches the name exactly and is case-sensitive. The chosen size is also stored in
    ''' pintFontSize, so that value changes on every call. Nothing and unknown names give 30.
    ''' </summary>
    Public Function pSetFontSizeValue(strFontSizeName As String) As Integer
        '       文字の大きさを表す値を返す
        '***************************************************************************************************
        Select Case strFontSizeName
            Case "小"
                pintFontSize = pINT_FONT_SIZE_01
            Case "中"
                pintFontSize = pINT_FONT_SIZE_02
            Case "大"
                pintFontSize = pINT_FONT_SIZE_03
            Case Else
                pintFontSize = pINT_FONT_SIZE_02
        End Select

        pSetFontSizeValue = pintFontSize
    End Function
End Module
