' Converts between place names and latitude/longitude through the Yahoo geocoding web APIs, with a
' local database as a cache in front of them. Each public function first tries the database lookup
' and calls the web service only when that lookup fails. A successful web result is written back
' to the database so later calls are served locally. The module keeps shared state across calls: a
' flag that blocks further forward-geocoding requests once the daily limit text appears, and an
' array of candidates filled by the contents search. Each function opens the database connection
' only when it is not already open, and closes only a connection it opened itself.
Option Explicit On
Imports System.IO
Imports System.Net
Imports System.Xml

Module basYahooAPI

	''' <summary>
	''' One candidate from a multi-result contents search; dblIdo holds latitude and dblKeido
	''' longitude, as in the function parameters.
	''' </summary>
	Public Structure pInfYahooSerch
		Dim strAddress As String
		Dim dblIdo As Double
		Dim dblKeido As Double
		''' <summary>
		''' Set when the candidate's Name text contains the queried name.
		''' </summary>
		Dim bolMatch As Boolean
		''' <summary>
		''' Set only when the candidate's coordinate text split into exactly two parts, so that
		''' dblIdo and dblKeido were filled.
		''' </summary>
		Dim bolEffectice As Boolean
	End Structure

	Private mAPP_ID As String = "YOUR_YAHOO_APP_ID"
	Private mMSG_ERROR_REQUEST_OVER As String = "Get Error:Dairy Request Over"

	''' <summary>
	''' Once True it stays True for the life of the process, and pYahooAddressName2IdoKeido then
	''' returns failed at once without touching the database or the network;
	''' pYahooContentsName2IdoKeido does not check it.
	''' </summary>
	Private mbolRequestOver As Boolean = False
	''' <summary>YAHOO情報の検索結果配列の数</summary>
	Public pintpInfYahooSerchList As Integer = -1
	''' <summary>Yahoo情報の検索結果配列</summary>
	Public pInfYahooSerchList() As pInfYahooSerch

    ''' <summary>AddressNameから緯度経度を取得するプロシージャ</summary>
    ''' <param name="strAddressName">AddressName</param>
    ''' <param name="rIdo">緯度</param>
    ''' <param name="rKeido">経度</param>
    ''' <param name="bolMAddress">True:手入力アドレス（読み込み不可）</param>
    ''' <returns>
    ''' eRetCode.ok：正常に取得できた
    ''' eRetCode.failed：取得できなかった
    ''' </returns>
    Public Function pYahooAddressName2IdoKeido( _
            ByVal strAddressName As String, _
            ByRef rIdo As Double, _
            ByRef rKeido As Double, _
            Optional ByVal bolMAddress As Boolean = False) As eRetCode

		Dim lngRtn As eRetCode = eRetCode.failed
		Dim bolCloseDb As Boolean = False

		Dim objWebRES As WebResponse = Nothing
		Dim objStream As Stream = Nothing
		Dim objStreamReader As StreamReader = Nothing
		Dim objWebReq As HttpWebRequest
		Dim xmlDoc As XmlDocument = Nothing
		Dim xmlStr As String = ""

		Dim strUrl As String = ""
		Dim strMsg As String = ""
		Dim strItems() As String = Nothing

		' Outputs start at zero because the later write-back and the ok result both depend on the
		' two values being nonzero; a genuine coordinate of exactly 0 is treated as not found.
		rIdo = 0
		rKeido = 0
		If mbolRequestOver = True Then
			Return eRetCode.failed
		End If

		'通信状態を確認開始する
		If pbolOLEDBConnect = False Then
			lngRtn = pConnectPhotoInfoMDB(pOLEDB)
			bolCloseDb = True
		End If

		' Manually entered addresses skip the cache read and always go to the web service.
		If bolMAddress = False Then
			'DBでlongitude,latitudeがあり
			'住所名がstrAddressNameであれば読み込む
			If pbolOLEDBConnect = True Then
				lngRtn = pOLEDBGetAddressName2IdoKeido(strAddressName, rIdo, rKeido)
				If lngRtn = eRetCode.ok Then
					If bolCloseDb = True Then
						pOLEDBDisConnectDB(pOLEDB)
					End If
					Return eRetCode.ok
				End If
			End If
		End If

		'やふーのAPIでの通信を開始する
		'通信のURLを作成する（LATLONG)
		strUrl = My.Settings.YahooApiRoot & "/geocode/V1/geoCoder?appid=" & mAPP_ID
		strUrl += "&query=" & System.Web.HttpUtility.UrlEncode(strAddressName)
		Try
			objWebReq = DirectCast(WebRequest.Create(strUrl), HttpWebRequest)
			objWebRES = objWebReq.GetResponse()
			objStream = objWebRES.GetResponseStream()
			objStreamReader = New StreamReader(objStream)
			xmlStr = objStreamReader.ReadToEnd()
			xmlDoc = New XmlDocument
			xmlDoc.XmlResolver = Nothing

			' Any occurrence of "error" in the lowercased raw response, anywhere in the text,
			' skips parsing and leaves the coordinates at zero.
			If xmlStr.ToLower.IndexOf("error") > -1 Then
				GoTo Pass0
			End If

			xmlDoc.LoadXml(xmlStr)
			' The Count text is compared with the limit message first; otherwise a numeric count
			' of 0 means no hit and jumps to cleanup with zero coordinates.
			xmlStr = xmlDoc("YDF")("ResultInfo")("Count").InnerText
			If xmlStr = mMSG_ERROR_REQUEST_OVER Then
				mbolRequestOver = True

				MsgBox("Yahooの問い合わせ." & _
							"リクエスト要求数が超過しました." & vbCrLf & _
							"明日、処理をしてください.", _
							MsgBoxStyle.Critical, "確認")
				GoTo Pass0
			Else
				If pIn2Number(xmlStr) = 0 Then
					xmlStr = mMSG_ERROR_REQUEST_OVER
					GoTo Pass0
				End If
			End If

			' Coordinates come as "longitude,latitude", so for "139.7,35.6" rKeido becomes 139.7
			' and rIdo becomes 35.6; any other number of parts leaves both at zero.
			strItems = xmlDoc("YDF")("Feature")("Geometry")("Coordinates").InnerText.Split(",")
			If strItems.Length = 2 Then
				rKeido = pIn2Number(strItems(0))
				rIdo = pIn2Number(strItems(1))
				' The name returned by the service replaces the query, so the database row is
				' keyed by the service's spelling.
				strAddressName = xmlDoc("YDF")("Feature")("Name").InnerText
			End If
' Both the normal path and the early GoTo jumps arrive here to close the reader, stream and
' response; on an exception the Catch block closes them instead.
Pass0:
			objStreamReader.Close()
			objStream.Close()
			objWebRES.Close()
			'旧緯度、経度のデータをYahooの緯度、経度に書き換える
			If rIdo <> 0 And rKeido <> 0 Then
				rIdo = pSeido(rIdo)
				rKeido = pSeido(rKeido)

				If bolMAddress = False Then
					lngRtn = pOLEDBWriteIdoKeido2AddressName(rIdo, rKeido, strAddressName, strMsg)
				Else
					'マニュアル登録住所
					lngRtn = pOLEDBWriteMAddress(rIdo, rKeido, strAddressName)
				End If
				' The write result is not kept; ok is returned whenever nonzero coordinates were
				' parsed.
				lngRtn = eRetCode.ok
			End If

		Catch e As Exception
			' Each object is checked for Nothing because the exception may occur before it was
			' created.
			If objStreamReader IsNot Nothing Then objStreamReader.Close()
			If objStream IsNot Nothing Then objStream.Close()
			If objWebRES IsNot Nothing Then objWebRES.Close()
			MsgBox("pYahooAddressName2IdoKeidoでエラーがありました." & vbCrLf & " " & e.Message & vbCrLf & _
			"のエラーがありました.", _
				MsgBoxStyle.Critical, "確認")
		End Try

		'閉じる
		If bolCloseDb = True Then
			pOLEDBDisConnectDB(pOLEDB)
		End If

		'rIdo, rKeidoのデータにyahooAPIで取得したデータを戻す

		pYahooAddressName2IdoKeido = lngRtn
	End Function

    ''' <summary>AddressNameから緯度経度を取得するプロシージャ</summary>
    ''' <param name="strAddressName">AddressName</param>
    ''' <param name="rIdo">緯度</param>
    ''' <param name="rKeido">経度</param>
    ''' <param name="bolMAddress">True:手入力アドレス（読み込み不可）</param>
    ''' <returns>
    ''' eRetCode.failed：処理中止
    ''' eRetCode.ok：正常に取得できた
    ''' eRetCode.failed：取得できなかった
    ''' </returns>
    Public Function pYahooContentsName2IdoKeido( _
            ByVal strAddressName As String, _
            ByRef rIdo As Double, _
            ByRef rKeido As Double, _
            Optional ByVal bolMAddress As Boolean = False) As eRetCode

		Dim lngRtn As eRetCode = eRetCode.failed
		Dim bolCloseDb As Boolean = False

		Dim objWebRES As WebResponse = Nothing
		Dim objStream As Stream = Nothing
		Dim objStreamReader As StreamReader = Nothing
		Dim objWebReq As HttpWebRequest
		Dim xmlDoc As XmlDocument = Nothing
		Dim strQuery As XmlNodeList = Nothing
		Dim newQuery As XmlNodeList = Nothing
		Dim xmlStr As String = ""

		Dim strUrl As String = ""
		Dim strMsg As String = ""
		Dim strItems() As String = Nothing
		Dim newAddress As String = ""
		Dim bolFirst As Boolean = False

		rIdo = 0
		rKeido = 0

		'通信状態を確認開始する
		If pbolOLEDBConnect = False Then
			lngRtn = pConnectPhotoInfoMDB(pOLEDB)
			bolCloseDb = True
		End If

		If bolMAddress = False Then
			'DBでlongitude,latitudeがあり
			'住所名がstrAddressNameであれば読み込む
			If pbolOLEDBConnect = True Then
				lngRtn = pOLEDBGetAddressName2IdoKeido(strAddressName, rIdo, rKeido)
				If lngRtn = eRetCode.ok Then
					If bolCloseDb = True Then
						pOLEDBDisConnectDB(pOLEDB)
					End If
					Return eRetCode.ok
				End If
			End If
		End If

		'やふーのAPIでの通信を開始する
		'通信のURLを作成する（LATLONG)
		pintpInfYahooSerchList = -1
		ReDim pInfYahooSerchList(0)

		strUrl = My.Settings.YahooApiRoot & "/geocode/cont/V1/contentsGeoCoder?appid=" & mAPP_ID

		strUrl += "&query=" & System.Web.HttpUtility.UrlEncode(strAddressName)
		' Asks for both landmark and address matches, so the result can list several candidates.
		strUrl += "&category=landmark,address"

		Try
			objWebReq = DirectCast(WebRequest.Create(strUrl), HttpWebRequest)
			objWebRES = objWebReq.GetResponse()
			objStream = objWebRES.GetResponseStream()
			objStreamReader = New StreamReader(objStream)
			xmlStr = objStreamReader.ReadToEnd()
			xmlDoc = New XmlDocument
			xmlDoc.XmlResolver = Nothing

			If xmlStr.ToLower.IndexOf("error") > -1 Then
				GoTo Pass0
			End If

			xmlDoc.LoadXml(xmlStr)
			xmlStr = xmlDoc("YDF")("ResultInfo")("Count").InnerText
			If xmlStr = mMSG_ERROR_REQUEST_OVER Then
				mbolRequestOver = True

				MsgBox("Yahooの問い合わせ." & _
							"リクエスト要求数が超過しました." & vbCrLf & _
							"明日、処理をしてください.", _
							MsgBoxStyle.Critical, "確認")
				bolFirst = False
				GoTo Pass0
			Else
				If pIn2Number(xmlStr) = 0 Then
					xmlStr = mMSG_ERROR_REQUEST_OVER
					bolFirst = False
					GoTo Pass0
				Else
					' A single hit is read directly like the address search, but bolFirst stays
					' False, so this coordinate is returned without being written to the database.
					If pIn2Number(xmlStr) = 1 Then
						strItems = xmlDoc("YDF")("Feature")("Geometry")("Coordinates").InnerText.Split(",")
						If strItems.Length = 2 Then
							rKeido = pIn2Number(strItems(0))
							rIdo = pIn2Number(strItems(1))
							strAddressName = xmlDoc("YDF")("Feature")("Name").InnerText
						End If
						bolFirst = False
						GoTo Pass0
					Else
						' bolFirst True marks the multi-candidate path, which is the only path
						' that writes back to the database.
						bolFirst = True
					End If
				End If
			End If

			'複数の住所候補から一致する住所を検索する
			For Each row As XmlElement In xmlDoc.DocumentElement
				xmlStr = row.InnerText
				strQuery = row.GetElementsByTagName("Name")
				For Each rowQuery As XmlElement In strQuery
					pintpInfYahooSerchList = pintpInfYahooSerchList + 1
					ReDim Preserve pInfYahooSerchList(pintpInfYahooSerchList)

					With pInfYahooSerchList(pintpInfYahooSerchList)
						' Matching is a substring test of the query within the candidate's Name;
						' when several candidates match, the last one sets the returned
						' coordinates and newAddress.
						If rowQuery.InnerText.IndexOf(strAddressName) > -1 Then
							.bolMatch = True
						End If

						newQuery = row.GetElementsByTagName("Geometry")
						' Takes the last child of the first Geometry element as the
						' "longitude,latitude" text, with the same part order as the single-hit
						' path.
						strItems = newQuery(0).LastChild.InnerText.Split(",")
						If strItems.Length = 2 Then
							.bolEffectice = True
							.dblKeido = pIn2Number(strItems(0))
							.dblIdo = pIn2Number(strItems(1))
						End If

						newQuery = row.GetElementsByTagName("Address")
						.strAddress = newQuery(0).InnerText
						If .bolMatch = True Then
							rIdo = .dblIdo
							rKeido = .dblKeido
							newAddress = .strAddress
						End If
					End With
				Next
			Next

Pass0:
			objStreamReader.Close()
			objStream.Close()
			objWebRES.Close()
			'旧緯度、経度のデータをYahooの緯度、経度に書き換える

			If rIdo <> 0 And rKeido <> 0 Then
				' When there is no match among several candidates, rIdo and rKeido stay zero, so
				' nothing is written and the initial result remains.
				If bolFirst = True Then
					rIdo = pSeido(rIdo)
					rKeido = pSeido(rKeido)

					If bolMAddress = False Then
						' The non-manual path stores the candidate's Address text, not the query;
						' the manual path stores under the original query name.
						lngRtn = pOLEDBWriteIdoKeido2AddressName(rIdo, _
																		 rKeido, _
																		 newAddress, _
																		 strMsg)
					Else
						'マニュアル登録住所
						lngRtn = pOLEDBWriteMAddress(rIdo, rKeido, strAddressName)
					End If
				End If

				' Set whenever nonzero coordinates were found, including the single-hit case that
				' skipped the write.
				lngRtn = eRetCode.ok
			End If

		Catch e As Exception
			If objStreamReader IsNot Nothing Then objStreamReader.Close()
			If objStream IsNot Nothing Then objStream.Close()
			If objWebRES IsNot Nothing Then objWebRES.Close()
			MsgBox("pYahooContentsName2IdoKeido." & _
				"でエラーがありました." & vbCrLf & " " & e.Message & vbCrLf & _
				"のエラーがありました.", _
				MsgBoxStyle.Critical, "確認")
		End Try

		'閉じる
		If bolCloseDb = True Then
			pOLEDBDisConnectDB(pOLEDB)
		End If

		'rIdo, rKeidoのデータにyahooAPIで取得したデータを戻す

		pYahooContentsName2IdoKeido = lngRtn
	End Function


    ''' <summary>Http通信を使用して、Idoから住所を取得する
    ''' Idoから住所を取得する処理
    ''' </summary>
    ''' <param name="dblIdo">Idoデータ</param>
    ''' <param name="dblKeido">Keidoデータ</param>
    ''' <param name="rName">住所名</param>
    ''' <param name="rPrif">都道府県</param>
    ''' <param name="rBookMark">取得サイト</param>
    ''' <param name="bolDbCheck">DBチェック有無</param>
    ''' <returns>正常終了可否（eRetCode)</returns>
    Public Function pYahooIdoKeido2AddressName( _
    ByVal dblIdo As Double, _
    ByVal dblKeido As Double, _
    ByRef rName As String, _
    ByRef rPrif As String, _
    ByRef rBookMark As String, _
    ByVal bolDbCheck As Boolean) As eRetCode

        Dim lngRtn As eRetCode = eRetCode.failed
        Dim bolCloseDb As Boolean = False

        Dim objStream As Stream = Nothing
        Dim webReader As WebResponse = Nothing
        Dim objReader As StreamReader = Nothing
        Dim xmlDoc As XmlDocument = Nothing
        Dim xmlStr As String = ""

        Dim strUrl As String = ""
        Dim strAddressName As String = ""

        ' rBookMark is not cleared, so it keeps the caller's value unless the database lookup sets
        ' it.
        rName = ""
        rPrif = ""

        '通信状態を確認開始する
        If bolDbCheck = True Then
            If pbolOLEDBConnect = False Then
                lngRtn = pConnectPhotoInfoMDB(pOLEDB)
                bolCloseDb = True
            End If


            If pbolOLEDBConnect = True Then
                lngRtn = pOLEDBGetIdoKeido2AddressName(dblIdo, dblKeido, rName, rPrif, rBookMark)
                If lngRtn = eRetCode.ok Then
                    If bolCloseDb = True Then
                        pOLEDBDisConnectDB(pOLEDB)
                    End If
                    Return eRetCode.ok
                End If
            End If
        End If

        'やふーのAPIでの通信を開始する
        '通信のURLを作成する
        strUrl = My.Settings.YahooApiRoot & "/geoapi/V1/reverseGeoCoder?"
        strUrl += "&lat=" & dblIdo.ToString
        strUrl += "&lon=" & dblKeido.ToString
        strUrl += "&appid=" & mAPP_ID

        Try
            webReader = DirectCast(WebRequest.Create(strUrl), HttpWebRequest).GetResponse()
            objStream = webReader.GetResponseStream()
            objReader = New StreamReader(objStream)
            xmlStr = objReader.ReadToEnd()
            ' On an error response or zero results, the limit-message text is placed in rName
            ' while the result stays at its earlier value, so callers should check the return code
            ' before they use rName.
            If xmlStr.ToLower.IndexOf("error") > -1 Then
                strAddressName = mMSG_ERROR_REQUEST_OVER
            Else
                xmlDoc = New XmlDocument()
                xmlDoc.XmlResolver = Nothing
                xmlDoc.LoadXml(xmlStr)
                strAddressName = xmlDoc("YDF")("ResultInfo")("Count").InnerText
                If pIn2Number(strAddressName) = 0 Then
                    strAddressName = mMSG_ERROR_REQUEST_OVER
                Else
                    strAddressName = pIn2String(xmlDoc("YDF")("Feature")("Property")("Address").InnerText, False, "")
                    If strAddressName.Length <> 0 Then
                        ' Cleans the returned address: removes the "日本、" prefix, then strips the
                        ' postal code only when "〒" is the first character.
                        strAddressName = Replace(strAddressName, "日本、", "")
                        '郵便番号を削除する
                        If strAddressName.IndexOf("〒") = 0 Then
                            strAddressName = pDeleteAddressName2PostNo(strAddressName)
                        End If
                        lngRtn = eRetCode.ok
                    End If
                End If

            End If
            rName = strAddressName
            ' A prefecture already supplied by the database path is kept; otherwise it is derived
            ' from the address text.
            If rName.Length > 0 AndAlso rPrif.Length = 0 Then
                rPrif = getAddressName2Prif(rName)
            End If

            objReader.Close()
            objStream.Close()
            webReader.Close()
            '旧緯度、経度のデータをYahooの緯度、経度に書き換える
            If lngRtn = eRetCode.ok And bolDbCheck = True Then
                ' rPrif is passed as the fourth argument here, where the other functions pass a
                ' message string.
                lngRtn = pOLEDBWriteIdoKeido2AddressName(dblIdo, dblKeido, rName, rPrif)
            End If

        Catch e As Exception
            MsgBox("pYahooIdoKeido2AddressName." & _
                "でエラーがありました." & vbCrLf & " " & e.Message & vbCrLf & _
                "のエラーがありました.", _
                MsgBoxStyle.Critical, "確認")
            lngRtn = eRetCode.failed
            If objReader IsNot Nothing Then objReader.Close()
            If objStream IsNot Nothing Then objStream.Close()
            If webReader IsNot Nothing Then webReader.Close()
        End Try

        '閉じる
        If bolCloseDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        pYahooIdoKeido2AddressName = lngRtn
    End Function

    ''' <summary>strAddressの中の都道府県を検出する</summary>
    ''' <param name="strAddress">入力アドレス</param>
    ''' <returns>
    ''' 都道府県
    ''' </returns>
    Private Function getAddressName2Prif(ByVal strAddress As String) As String
        Dim rtnText As String = ""
        Dim strPrif As String = ""
        Dim intCunt As Integer = 0

        ' Only indexes 0 to 46 have a case; for 47 to 50 strPrif keeps its previous value, so
        ' those passes cannot produce a new match.
        For intCunt = 0 To 50
            Select Case intCunt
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

            ' This is a substring test, so a prefecture name written later in the address can
            ' still match if it comes earlier in the case order.
            If strAddress.IndexOf(strPrif) > -1 Then
                rtnText = strPrif
                Exit For
            End If
        Next
        '一致する
        Return rtnText
    End Function
End Module
