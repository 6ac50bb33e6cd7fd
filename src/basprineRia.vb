' Holds shared constants, flags and helpers for a photo catalogue stored in the Access database
' PRINERIA.mdb. Photo-frame and general settings are read from and written to an ini file through
' pAPIGetIni and pAPISaveIni, and both photo-frame routines use the same "PhotoFrame" section, so
' they read and overwrite each other's keys. Database work first settles where the MDB lives:
' pChkMDBFiles seeds a copy from the executable folder and pGetMDBFile builds the path. The query
' routines then open the shared pOLEDB connection only when pbolOLEDBConnect is false, and close
' it only if they opened it themselves. The T_JPGINFO routines either flag rows whose image files
' have gone missing or fill a ListBox with tab-separated lines describing each file.
Partial Module basprineRia
#Region "定数"
    ''' <summary>
    ''' File name of the photo database; it is joined to whichever folder pChkMDBFiles, pGetMDBFile
    ''' or p配布用ConnectPhotoInfoMDB chooses.
    ''' </summary>
    Public Const pFILE_MDB As String = "PRINERIA.mdb"
    ''' <summary>
    ''' Display labels for the two output naming rules: a date prefix or a sequence-number prefix,
    ''' each followed by the original file name.
    ''' </summary>
    Public Const FILE_RULE_DATE_FILE As String = "日付 + ファイル名"
    Public Const FILE_RULE_FILE連番 As String = "連番 + ファイル名"
    ''' <summary>
    ''' Key under "MainSection" that holds the database folder used when pbolAdmin is true.
    ''' </summary>
    Public Const INI_KEY_DBPATH As String = "DataBasePath"
    ''' <summary>
    ''' Fixed folder that p配布用ConnectPhotoInfoMDB always connects to, whatever the current settings
    ''' are.
    ''' </summary>
    Public Const pPATH_DEVROOT As String = "D:\devuser\user\dev\VB.net2013\prineRia"
    Public Const pMSG_TITLE_年月 As String = "年月一覧"
    Public Const pMSG_TITLE_都道府県 As String = "都道府県一覧"
    Public Const pMSG_TITLE_アルバム As String = "アルバム一覧"
    Public Const pMSG_TITLE_分類 As String = "分類一覧"
    Public Const pMSG_TITLE_施設店舗 As String = "施設店舗一覧"
    Public Const pMSG_TITLE_画像出力一覧 As String = "画像出力一覧"
    Public Const pMSG_未設定 As String = "<未設定>"
    ''' <summary>
    ''' Bracketed tags for the five grouping modes: year-month, prefecture, album, category and
    ''' facility/shop.
    ''' </summary>
    Public Const pMODE_年月 As String = "[年月]"
    Public Const pMODE_都道府県 As String = "[都道府県]"
    Public Const pMODE_アルバム As String = "[アルバム]"
    Public Const pMODE_分類 As String = "[分類]"
    Public Const pMODE_施設店舗 As String = "[施設店舗]"
    ''' <summary>
    ''' Rating marks; the empty string stands for no stars, and each further star adds one ☆.
    ''' </summary>
    Public Const pMSG_星空白 As String = ""
    Public Const pMSG_星1 As String = "☆"
    Public Const pMSG_星2 As String = "☆☆"
    Public Const pMSG_星3 As String = "☆☆☆"
    Public Const pMSG_CLOSE As String = "<閉じる>"
    Public Const pMSG_NODATA As String = "<データなし>"

    Dim mKEY_GOOGLE_API As String = "YOUR_GOOGLE_API_KEY"

    Public Const pFONT_SIZE_01 As String = "小"
    Public Const pFONT_SIZE_02 As String = "中"
    Public Const pFONT_SIZE_03 As String = "大"
    Public pintFontSize As Integer = pINT_FONT_SIZE_02

    ''' <summary>
    ''' Flags shared across the program; pbolAdmin alone changes how this module finds and seeds the
    ''' database.
    ''' </summary>
    Public pMainFormShow As Boolean = False
    Public pbolEvents As Boolean = False
    Public pbolUpDateAttribute As Boolean = False
    ''' <summary>
    ''' When true, pChkMDBFiles skips its copy check, and pGetMDBFile takes the folder from the ini
    ''' key DataBasePath.
    ''' </summary>
    Public pbolAdmin As Boolean = False
    Public pSPASE_100 As String = Space(100)
    Public Const pMSG_MAP_TYPE_航空写真 As String = "航空写真"
#End Region

    ''' <summary>
    ''' Rounds to six decimal places by scaling by one million, formatting with no decimals and
    ''' scaling back. For example, 35.12345678 becomes 35123456.78, which formats as "35123457" and
    ''' returns 35.123457. If parsing or conversion throws, the input is returned unchanged, because
    ''' the result was set to it before the Try.
    ''' </summary>
    Public Function pSeido(dblIn As Double) As Double
        pSeido = dblIn
        Try
            pSeido = pIn2Number((dblIn * 1000000).ToString("0")) / 1000000
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Loads or stores the photo-frame output options in the "PhotoFrame" ini section, chosen by
    ''' bolGet. On eGet, a missing ini file is first created with defaults: yellow font, medium
    ''' size, every check on and map output off. Afterwards each key is read back into rInf. String
    ''' fields are kept as they are when their key is empty, while any flag whose value is not
    ''' "true" (in any letter case) becomes False.
    ''' </summary>
    Public Sub pGetSaveOutPut(bolGet As eGetSave, ByRef rInf As pinfPhotoFrame)
        Dim strSection As String = "PhotoFrame"
        Dim strData As String = ""
        Dim bolWk As Boolean = False

        '取得・・・・
        If bolGet = eGetSave.eGet Then
            ' The defaults are written only when the whole ini file is absent; a file that exists
            ' but lacks some of these keys yields empty strings below.
            pRetVal = pChk_File(pGetIniFileNameFull)
            If pRetVal = eRetCode.failed Then
                'Iniファイルの書き込み
                pRetVal = pAPISaveIni(strSection, "FONT_COLOR", "#FFFF00")
                pRetVal = pAPISaveIni(strSection, "FONT_SIZE", "中")
                pRetVal = pAPISaveIni(strSection, "CHK_PHOTODATETIME", "True")
                pRetVal = pAPISaveIni(strSection, "CHK_PHOTODATE", "True")
                pRetVal = pAPISaveIni(strSection, "CHK_ADDRESS", "True")
                pRetVal = pAPISaveIni(strSection, "CHK_STAR", "True")
                pRetVal = pAPISaveIni(strSection, "CHK_BUNRUI", "True")
                pRetVal = pAPISaveIni(strSection, "CHK_TENPO", "True")
                pRetVal = pAPISaveIni(strSection, "CHK_COMMENT", "True")
                pRetVal = pAPISaveIni(strSection, "PUTMAP", "False")

            End If
            strData = pAPIGetIni(strSection, "FONT_COLOR")
            If pIn2String(strData) <> "" Then
                rInf.strFontColor = pIn2String(strData)
            End If

            strData = pAPIGetIni(strSection, "FONT_SIZE")
            If pIn2String(strData) <> "" Then
                rInf.strFontSize = pIn2String(strData)
            End If

            strData = pAPIGetIni(strSection, "CHK_PHOTODATETIME")
            ' UCase makes the comparison case-insensitive, so "True", "TRUE" and "true" all count
            ' as on, and a missing key reads as off.
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolPhotoDateTime = bolWk

            strData = pAPIGetIni(strSection, "CHK_PHOTODATE")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolPhotoDate = bolWk

            strData = pAPIGetIni(strSection, "CHK_ADDRESS")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolAddress = bolWk

            strData = pAPIGetIni(strSection, "CHK_STAR")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolStar = bolWk

            strData = pAPIGetIni(strSection, "CHK_BUNRUI")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolBunrui = bolWk

            strData = pAPIGetIni(strSection, "CHK_TENPO")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolTenpo = bolWk

            strData = pAPIGetIni(strSection, "CHK_COMMENT")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolComment = bolWk

            strData = pAPIGetIni(strSection, "PUTMAP")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolPutMap = bolWk

            ' Date-time and date-only stamps are kept mutually exclusive. When both are on, only
            ' date-time stays on; when both are off, date-time is switched on. Exactly one of the
            ' two remains true after loading.
            If rInf.bolPhotoDateTime And rInf.bolPhotoDate Then
                rInf.bolPhotoDate = False
            ElseIf Not rInf.bolPhotoDateTime And Not rInf.bolPhotoDate Then
                rInf.bolPhotoDateTime = True
            End If
            ' Returns here so that a load never falls through into the save section below.
            Exit Sub
        End If
        '保存・・・・
        'Iniファイルの書き込み
        pRetVal = pAPISaveIni(strSection, "FONT_COLOR", rInf.strFontColor.ToString)
        pRetVal = pAPISaveIni(strSection, "FONT_SIZE", rInf.strFontSize.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_PHOTODATETIME", rInf.bolPhotoDateTime.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_PHOTODATE", rInf.bolPhotoDate.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_ADDRESS", rInf.bolAddress.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_STAR", rInf.bolStar.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_BUNRUI", rInf.bolBunrui.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_TENPO", rInf.bolTenpo.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_COMMENT", rInf.bolComment.ToString)
        pRetVal = pAPISaveIni(strSection, "PUTMAP", rInf.bolPutMap.ToString)

    End Sub
    ''' <summary>
    ''' Loads or stores the settings of the photo-frame screen, in the same "PhotoFrame" section
    ''' that pGetSaveOutPut uses. Saving here overwrites the shared keys FONT_COLOR, FONT_SIZE and
    ''' the CHK_ flags for that routine too. Unlike pGetSaveOutPut, it writes no defaults and does
    ''' not touch CHK_PHOTODATETIME. It also handles the output path, naming rule, category header,
    ''' precision, interval and CHK_GOOD.
    ''' </summary>
    Public Sub pGetSavePhotoFrameSetting(bolGet As eGetSave, ByRef rInf As pinfPhotoFrame)
        Dim strSection As String = "PhotoFrame"
        Dim strData As String = ""
        Dim bolWk As Boolean = False

        '取得・・・・
        If bolGet = eGetSave.eGet Then
            strData = pAPIGetIni(strSection, "FONT_COLOR")
            If pIn2String(strData) <> "" Then
                rInf.strFontColor = pIn2String(strData)
            End If

            strData = pAPIGetIni(strSection, "PhotoFramePathPut")
            If pIn2String(strData) <> "" Then
                rInf.strPathPut = pIn2String(strData)
            End If

            strData = pAPIGetIni(strSection, "FILE_ROUTE")
            If pIn2String(strData) <> "" Then
                rInf.strPutRule = pIn2String(strData)
            End If

            strData = pAPIGetIni(strSection, "BUNRUIHEADER")
            If pIn2String(strData) <> "" Then
                rInf.strBuruiHeader = pIn2String(strData)
            End If

            strData = pAPIGetIni(strSection, "FONT_SIZE")
            If pIn2String(strData) <> "" Then
                rInf.strFontSize = pIn2String(strData)
            End If

            strData = pAPIGetIni(strSection, "SEIDO")
            If pIn2String(strData) <> "" Then
                rInf.strSeido = pIn2String(strData)
            End If

            strData = pAPIGetIni(strSection, "INTERVAL")
            If pIn2String(strData) <> "" Then
                ' INTERVAL is stored as text and converted through pIn2Number, then CInt, so it
                ' reaches rInf.intInterval as a whole number.
                rInf.intInterval = CInt(pIn2Number(strData))
            End If


            ' As in pGetSaveOutPut, a flag is on only when its stored value equals "TRUE" ignoring
            ' case; absent keys turn the flag off instead of keeping rInf's prior value.
            strData = pAPIGetIni(strSection, "CHK_PHOTODATE")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolPhotoDate = bolWk

            strData = pAPIGetIni(strSection, "CHK_ADDRESS")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolAddress = bolWk

            strData = pAPIGetIni(strSection, "CHK_STAR")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolStar = bolWk

            strData = pAPIGetIni(strSection, "CHK_BUNRUI")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolBunrui = bolWk

            strData = pAPIGetIni(strSection, "CHK_TENPO")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolTenpo = bolWk

            strData = pAPIGetIni(strSection, "CHK_COMMENT")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolComment = bolWk

            strData = pAPIGetIni(strSection, "PUTMAP")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolPutMap = bolWk

            strData = pAPIGetIni(strSection, "CHK_GOOD")
            If UCase(strData) = "TRUE" Then
                bolWk = True
            Else
                bolWk = False
            End If
            rInf.bolGood = bolWk
            ' Returns after loading so that the save section does not run.
            Exit Sub
        End If
        '保存・・・・
        'Iniファイルの書き込み
        pRetVal = pAPISaveIni(strSection, "FONT_COLOR", rInf.strFontColor.ToString)
        pRetVal = pAPISaveIni(strSection, "PhotoFramePathPut", rInf.strPathPut.ToString)
        pRetVal = pAPISaveIni(strSection, "FILE_ROUTE", rInf.strPutRule.ToString)
        pRetVal = pAPISaveIni(strSection, "BUNRUIHEADER", rInf.strBuruiHeader.ToString)
        pRetVal = pAPISaveIni(strSection, "FONT_SIZE", rInf.strFontSize.ToString)
        pRetVal = pAPISaveIni(strSection, "SEIDO", rInf.strSeido.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_PHOTODATE", rInf.bolPhotoDate.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_ADDRESS", rInf.bolAddress.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_STAR", rInf.bolStar.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_BUNRUI", rInf.bolBunrui.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_TENPO", rInf.bolTenpo.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_COMMENT", rInf.bolComment.ToString)
        pRetVal = pAPISaveIni(strSection, "PUTMAP", rInf.bolPutMap.ToString)
        pRetVal = pAPISaveIni(strSection, "CHK_GOOD", rInf.bolGood.ToString)

        ' INTERVAL is written last; its order among the keys does not matter, since each key is
        ' saved independently.
        pRetVal = pAPISaveIni(strSection, "INTERVAL", rInf.intInterval.ToString)
    End Sub

    ''' <summary>
    ''' Highlights a checked CheckBox in LemonChiffon and gives an unchecked one the form's
    ''' background colour, so the highlight follows the check state each time it is called.
    ''' </summary>
    Public Sub pCheckBackColor(objChk As CheckBox, objF As Form)
        If objChk.Checked Then
            objChk.BackColor = Color.LemonChiffon
        Else
            objChk.BackColor = objF.BackColor
        End If
    End Sub
    ''' <summary>
    ''' Reads or writes a single key in "MainSection"; on eGet the ByRef rData receives the stored
    ''' value, and on save rData supplies it.
    ''' </summary>
    Public Sub pGetSaveAppSetting(bolGet As eGetSave, strKey As String, ByRef rData As String)
        Dim strSection As String = "MainSection"
        '取得・・・・
        If bolGet = eGetSave.eGet Then
            rData = pAPIGetIni(strSection, strKey)
        Else
            pRetVal = pAPISaveIni(strSection, strKey, rData)
        End If
    End Sub
    ''' <summary>
    ''' Ensures a working copy of the database exists in the per-user application settings folder.
    ''' If that copy is missing, the copy shipped next to the executable is copied over, and the
    ''' result is checked again. On failure, both the source and target paths are logged together
    ''' with whether each file exists. An existing target is never overwritten, and admin mode
    ''' returns ok at once without any check.
    ''' </summary>
    Public Function pChkMDBFiles() As eRetCode
        pChkMDBFiles = eRetCode.failed
        Dim strMDBPathApp As String = pGetPath2GalratecAppSettingExeRoute()
        Dim strMDBPathAppFile As String = ""
        Dim strMDBPathExeFile As String = ""
        Dim strDebug As String = ""
        If pbolAdmin = True Then
            pChkMDBFiles = eRetCode.ok
            Exit Function
        End If

        strMDBPathAppFile = pAdd_PathFile(strMDBPathApp, basprineRia.pFILE_MDB)
        pRetVal = pChk_File(strMDBPathAppFile)
        If pRetVal = eRetCode.failed Then
            strMDBPathExeFile = pAdd_PathFile(pGetExePath, basprineRia.pFILE_MDB)
            ' The return value of the copy is not used; success is decided only by checking again
            ' whether the target file exists.
            pFileCopy(strMDBPathExeFile, strMDBPathAppFile)
            pRetVal = pChk_File(strMDBPathAppFile)
            If pRetVal = eRetCode.failed Then

                frmLog.pAddLog("pChkMDBFiles", frmLog.eLogMode.LOG_ERR)
                frmLog.pAddLog(" MotoFile:" & strMDBPathExeFile, frmLog.eLogMode.LOG_ERR)
                ' The existence checks here go only into the log, to show whether the failure came
                ' from a missing source or from a failed copy.
                If pChk_File(strMDBPathExeFile) = eRetCode.failed Then
                    strDebug = "ファイルが存在しない"
                Else
                    strDebug = "ファイルあり"
                End If
                frmLog.pAddLog("   Checked:" & strDebug, frmLog.eLogMode.LOG_ERR)

                frmLog.pAddLog(" SakiFile:" & strMDBPathAppFile, frmLog.eLogMode.LOG_ERR)
                If pChk_File(strMDBPathAppFile) = eRetCode.failed Then
                    strDebug = "ファイルが存在しない"
                Else
                    strDebug = "ファイルあり"
                End If
                frmLog.pAddLog("   Checked:" & strDebug, frmLog.eLogMode.LOG_ERR)

            Else
                pChkMDBFiles = eRetCode.ok
                frmLog.pAddLog("pChkMDBFiles", frmLog.eLogMode.LOG_INFO)
                frmLog.pAddLog("   CopyFile:" & strMDBPathAppFile, frmLog.eLogMode.LOG_INFO)
            End If
        Else
            ' A target file already in place counts as success, with no copy and no log entry.
            pChkMDBFiles = eRetCode.ok
        End If

    End Function
    ''' <summary>
    ''' Connects to PRINERIA.mdb under the fixed development root, ignoring pGetMDBFile and the
    ''' admin setting.
    ''' </summary>
    Public Function p配布用ConnectPhotoInfoMDB(ByRef rOLEDB As OleDb.OleDbConnection) As eRetCode
        p配布用ConnectPhotoInfoMDB = eRetCode.ok
        p配布用ConnectPhotoInfoMDB = pOLEDBConnectDB(pAdd_PathFile(pPATH_DEVROOT, pFILE_MDB), rOLEDB)

    End Function
    Dim mstrPrif() As String = Nothing
    Dim mintstrPrif As Integer = -1
    ''' <summary>
    ''' Returns the first prefecture name from its fixed north-to-south list that occurs anywhere in
    ''' strAddress, or "" when none does. For example, an address starting with 東京都 returns "東京都".
    ''' The match is a plain substring search, so if the text contains several prefecture names, the
    ''' one earlier in the list wins.
    ''' </summary>
    Private Function getAddressName2Prif(strAddress As String) As String
        getAddressName2Prif = ""
        Dim strPrif As String = ""
        Dim strRtn As String = ""
        Dim i As Integer = 0
        For i = 0 To 50
            Select Case i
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
            ' IndexOf is an ordinal-free culture search but needs a non-Nothing strAddress; a
            ' Nothing address would throw here.
            If strAddress.IndexOf(strPrif) > -1 Then
                getAddressName2Prif = strPrif
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds the full path of the database file. In admin mode the folder comes from the ini key
    ''' DataBasePath. Otherwise it is the per-user application settings folder, except for one
    ''' particular executable name, where a fixed folder under AppData is tried first. PRINERIA.mdb
    ''' is always appended at the end, so the ini value and the helper paths must name folders, not
    ''' files.
    ''' </summary>
    Public Function pGetMDBFile() As String
        pGetMDBFile = ""
        If pbolAdmin = True Then
            pGetSaveAppSetting(eGetSave.eGet, INI_KEY_DBPATH, pGetMDBFile)
            If pGetMDBFile = "" Then
            End If
        Else
            If pGetApp2RouteExecuteName.ToLower = "talvilor" Then
                pGetMDBFile = pGetPath2AppData & "\Galratec\prineRia"
                If pChk_File(pAdd_PathFile(pGetMDBFile, pFILE_MDB)) Then
                    pGetMDBFile = pGetPath2GalratecAppSettingExeRoute()
                End If
            Else
                pGetMDBFile = pGetPath2GalratecAppSettingExeRoute()
            End If
        End If

        pGetMDBFile = pAdd_PathFile(pGetMDBFile, pFILE_MDB)
    End Function

    ''' <summary>
    ''' Opens rOLEDB on the database path from pGetMDBFile; the first assignment is replaced at once
    ''' by the connect result.
    ''' </summary>
    Public Function pConnectPhotoInfoMDB(ByRef rOLEDB As OleDb.OleDbConnection) As eRetCode
        pConnectPhotoInfoMDB = eRetCode.ok
        pConnectPhotoInfoMDB = pOLEDBConnectDB(pGetMDBFile, rOLEDB)
    End Function
    ''' <summary>
    ''' Marks as deleted every T_JPGINFO row whose image file no longer exists at its stored path
    ''' plus file name. Normally only rows not yet flagged are scanned. With bolCheckAll, every row
    ''' is scanned, and all deleted flags are reset before the missing ones are flagged again.
    ''' Flagged rows also get the trash flag and a fresh update date. rCount is added to rather than
    ''' reset, so the caller must set it to zero to get this run's count.
    ''' </summary>
    Public Function pOLEDBTJPINFO2ChkFile(Optional bolCheckAll As Boolean = False, Optional ByRef rCount As Integer = 0) As eRetCode
        pOLEDBTJPINFO2ChkFile = eRetCode.failed

        Dim objCmd As New OleDb.OleDbCommand
        Dim objRead As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim strFILE_KEY() As String = Nothing
        Dim intStrKey As Integer = -1
        Dim intIDX As Integer = 0
        Dim i As Integer = 0
        Dim bolOpenConnect As Boolean = False
        Dim intChk As Integer = 0

        ' Opens the shared connection only if none is open, and remembers that it did, so that
        ' only a connection opened here is closed at the end.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBTJPINFO2ChkFile = eRetCode.failed
                Exit Function
            End If
            bolOpenConnect = True
        End If

        Try
            objCmd.Connection = pOLEDB
            strSQL = "Select "
            strSQL &= " * "
            strSQL &= " From T_JPGINFO "

            If bolCheckAll = False Then
                strSQL &= " Where ファイル削除フラグ = 0 "
            End If
            objCmd.CommandText = strSQL
            objRead = objCmd.ExecuteReader()
            If objRead.HasRows Then
                Do While objRead.Read
                    ' Rows already flagged (non-zero) are collected again only when bolCheckAll
                    ' reads them, since that check clears every flag below.
                    intChk = CInt(pIn2Number(objRead("ファイル削除フラグ")))
                    ' Existence is checked against the folder and file name as stored in the row,
                    ' so a file that was moved or renamed counts as missing.
                    pRetVal = pChk_File(pAdd_PathFile(pIn2String(objRead("パス名")), pIn2String(objRead("ファイル名"))))
                    If pRetVal = eRetCode.failed Then
                        If intChk = 0 OrElse bolCheckAll Then
                            intStrKey += 1
                            ReDim Preserve strFILE_KEY(intStrKey)
                            strFILE_KEY(intStrKey) = pIn2String(objRead("ファイルキー"))
                        End If
                    End If
                Loop
            End If
            ' The reader is closed before the updates because the same command and connection are
            ' reused for ExecuteNonQuery.
            objRead.Close()

            If intStrKey > -1 OrElse bolCheckAll Then
                ' With bolCheckAll, every row's deleted flag is cleared before the collected keys
                ' are flagged again, even when no key was collected.
                If bolCheckAll Then
                    strSQL = "UpDate T_JPGINFO"
                    strSQL &= " Set "
                    strSQL &= " ファイル削除フラグ = 0 "
                    objCmd.CommandText = strSQL
                    objCmd.ExecuteNonQuery()
                End If

                ' When intStrKey is -1 this loop does not run, so a bolCheckAll pass with no
                ' missing files only clears the flags.
                For intIDX = 0 To intStrKey
                    strSQL = "UpDate T_JPGINFO"
                    strSQL &= " Set "
                    strSQL &= " ごみ箱フラグ = 1 "
                    strSQL &= ",ファイル削除フラグ = 1 "
                    ' The update time is embedded as an Access #date# literal, while the key is
                    ' passed as a positional ? parameter.
                    strSQL &= ", 更新日 = #" & Format(Now(), "yyyy/MM/dd HH:mm:ss") & "#"
                    strSQL &= " Where ファイルキー = ? "
                    objCmd.CommandText = strSQL
                    ' Parameters are cleared on each pass so that the single ? always binds to the
                    ' current key.
                    objCmd.Parameters.Clear()
                    objCmd.Parameters.AddWithValue("@FILE_KEY", strFILE_KEY(intIDX))
                    rCount += objCmd.ExecuteNonQuery()
                Next

            End If

        Catch ex As Exception
            ' Errors are shown to the user and are not passed back; the function still goes on to
            ' close its connection and return ok.
            MsgBox("pOLEDBTJPINFO2ChkFileでエラーがありました." & " " & ex.Message & "のエラーがありました.", vbCritical, Title:="確認")
        Finally
            objCmd.Dispose()
        End Try

        If bolOpenConnect Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' ok is returned whenever the connection could be opened, including after a caught error,
        ' so callers cannot tell a failed scan from a successful one.
        pOLEDBTJPINFO2ChkFile = eRetCode.ok

    End Function

    ''' <summary>
    ''' Fills objLst with T_JPGINFO rows that are neither deleted nor in the trash, ordered by
    ''' shooting date. Each entry is the formatted date, file name, size and full path, separated by
    ''' tabs. strFileName narrows the list to names containing it, and strDateWhere to one whole
    ''' day. The result is ok only when at least one entry was added, so an empty match and a
    ''' swallowed error both return failed.
    ''' </summary>
    Public Function pOLEDBGetTJPINFOFileName2FileList(strFileName As String, objLst As ListBox, Optional strDateWhere As String = "", Optional strDateFormat As String = "yy/MM/dd HH:mm:ss") As eRetCode
        pOLEDBGetTJPINFOFileName2FileList = eRetCode.failed

        Dim objCmd As New OleDb.OleDbCommand
        Dim objRead As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim strADDRESS1 As String = ""
        Dim strPathFile As String = ""
        Dim bolOpenConnect As Boolean = False

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBGetTJPINFOFileName2FileList = eRetCode.failed
                Exit Function
            End If
            bolOpenConnect = True
        End If

        ' A progress message is shown on the MDI form while the list is built and hidden again
        ' after the query.
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "ファイルリストを作成中です...", 3)
        Try
            'リストクリア
            objLst.Items.Clear()
            objLst.BeginUpdate()
            objCmd.Connection = pOLEDB
            strSQL = "Select "
            strSQL &= " * "
            strSQL &= " From T_JPGINFO "
            strSQL &= " Where ファイル削除フラグ = 0 "
            strSQL &= " And ごみ箱フラグ <> 1 "

            If strFileName <> "" Then
                ' OleDb binds ? parameters by position, not by name, so the order of the
                ' AddWithValue calls must follow the order in which the ? marks appear in the SQL.
                strSQL &= " And ファイル名 Like ?"
                ' The name is wrapped in % on both sides, so any file name containing strFileName
                ' matches.
                objCmd.Parameters.AddWithValue("@FILE_NAME", "%" & strFileName & "%")
            End If
            If strDateWhere <> "" Then
                strSQL &= " And ( "
                strSQL &= "   撮影日DB >= ?"
                strSQL &= " And "
                strSQL &= "   撮影日DB <= ?"
                strSQL &= ") "
                ' strDateWhere must be a date text that CDate accepts once a time is appended; the
                ' range runs from 00:00:00 to 23:59:59 of that day, both ends included.
                objCmd.Parameters.AddWithValue("@DATE_FROM", CDate(strDateWhere & " 00:00:00"))
                objCmd.Parameters.AddWithValue("@DATE_TO", CDate(strDateWhere & " 23:59:59"))
            End If
            strSQL &= " Order By 撮影日DB"
            objCmd.CommandText = strSQL
            objRead = objCmd.ExecuteReader()
            If objRead.HasRows Then
                Do While objRead.Read
                    strPathFile = pAdd_PathFile(pIn2String(objRead("パス名")), pIn2String(objRead("ファイル名")))
                    ' Consumers can split each entry on vbTab to get date, name, size and full
                    ' path, in that order; the date uses strDateFormat, which defaults to a
                    ' two-digit year.
                    strADDRESS1 = Format(objRead("撮影日DB"), strDateFormat) & vbTab & pIn2String(objRead("ファイル名"))
                    strADDRESS1 &= vbTab & pIn2String(objRead("ファイルサイズ")) & vbTab & strPathFile
                    objLst.Items.Add(strADDRESS1)
                Loop
            End If
            objRead.Close()

        Catch ex As Exception
            MsgBox("pOLEDBGetTJPINFO2FileListでエラーがありました." & " " & ex.Message & "のエラーがありました.", vbCritical, Title:="確認")
        Finally
            objCmd.Dispose()
        End Try

        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "ファイルリストを作成中です...", 3)
        If bolOpenConnect Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' EndUpdate runs after the connection is closed and after any error, so the ListBox is
        ' always released from BeginUpdate.
        objLst.EndUpdate()
        frmPhotoMDI.pPutToolBarMessage("")

        ' The outcome is judged only by the item count, so a query that matches nothing reports
        ' failed just as an error would.
        If objLst.Items.Count > 0 Then
            pOLEDBGetTJPINFOFileName2FileList = eRetCode.ok
        Else
            pOLEDBGetTJPINFOFileName2FileList = eRetCode.failed
        End If

    End Function
End Module
