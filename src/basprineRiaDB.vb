' Brings a Jet database file up to the table layout the program expects, using ADOX over an ADODB
' connection. pChkTable opens the file and records which known tables exist. It then either
' creates a missing table or adds missing columns to an existing one. Each table's layout comes
' from a Get...Columns routine that fills an array of column definitions. The create routines turn
' that array into columns plus a primary-key index, and the append routines compare it with the
' table's current columns and add only the unmatched ones. Every helper works through the one
' Catalog that pChkTable binds to its open connection.
Option Explicit On

Imports ADOX
Imports System.Runtime.InteropServices
Module basprineRiaDB
    ''' <summary>
    ''' Holds one flag per known table name, set when the catalog lists a table of exactly that
    ''' name. All flags start False, so False means the table was not found.
    ''' </summary>
    Private Structure minFTableChk
        Dim bolMaddress As Boolean
        Dim bolMGeoInfo As Boolean
        Dim bolMNameList As Boolean
        Dim bolMPrecuture As Boolean
        Dim bolMTitle As Boolean
        Dim bolSPhotoFrame As Boolean
        Dim bolTJpgInfo As Boolean
        Dim bolWkMGeoInfo As Boolean
    End Structure
    ''' <summary>
    ''' Holds one column definition as filled by the Get...Columns routines. Only the append
    ''' routines use bolFind, to mark definitions matched to an existing column. No definition here
    ''' sets bolNotNull, so it stays False and every non-key column comes out nullable.
    ''' </summary>
    Private Structure minfTableColumns
        Dim bolFind As Boolean
        Dim bolPKey As Boolean
        Dim bolNotNull As Boolean
        Dim strColumName As String
        Dim enumType As ADOX.DataTypeEnum
        Dim intSize As Integer
    End Structure
    ''' <summary>
    ''' These names are compared with catalog table names in pChkTable's Select Case and used to
    ''' look up tables by name. Only a table whose name matches one of them exactly is recognised.
    ''' </summary>
    Private Const TABLE_M_ADDRESS As String = "M_ADDRESS"
    Private Const TABLE_M_GEOINFO As String = "M_GEOINFO"
    Private Const TABLE_M_NAMELIST As String = "M_NAMELIST"
    Private Const TABLE_M_PREFECTURE As String = "M_PREFECTURE"
    Private Const TABLE_M_TITLE As String = "M_TITLE"
    Private Const TABLE_S_PHOTEFRAME As String = "S_PHOTEFRAME"
    Private Const TABLE_T_JPGINFO As String = "T_JPGINFO"
    Private Const TABLE_WK_M_GEOINFO As String = "WK_M_GEOINFO"
    ''' <summary>
    ''' Returns ok when the connection opens and every step runs without throwing. An exception
    ''' anywhere shows a message box and returns failed. The helpers' own results go into pRetVal
    ''' and do not change rc.
    ''' </summary>
    Public Function pChkTable() As eRetCode
        Dim rc As eRetCode = eRetCode.failed
        Dim ret As eRetCode
        Dim sMDBFile As String = ""
        Dim sProviderName As String = ""
        Dim objCnn As New ADODB.Connection
        Dim objCat As New ADOX.Catalog
        Dim objTable As New ADOX.Table
        Dim objIX As ADOX.Index
        Dim objCol As ADOX.Column
        Dim inf As minFTableChk
        sMDBFile = pGetMDBFile()
        ' The Jet 4.0 OLE DB provider opens the path returned by pGetMDBFile. That path is
        ' concatenated straight into the connection string.
        sProviderName = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & sMDBFile & ";"
        Try
            Call objCnn.Open(sProviderName)
            ' Binding the catalog to the open connection makes its Tables collection read from,
            ' and its changes write to, this database file.
            objCat.ActiveConnection = objCnn

            ' System tables also appear in this collection, but they match no Case and are
            ' ignored.
            For Each objTable In objCat.Tables

                Select Case objTable.Name
                    Case TABLE_M_ADDRESS : inf.bolMaddress = True
                    Case TABLE_M_GEOINFO : inf.bolMGeoInfo = True
                    Case TABLE_M_NAMELIST : inf.bolMNameList = True
                    Case TABLE_M_PREFECTURE : inf.bolMPrecuture = True
                    Case TABLE_M_TITLE : inf.bolMTitle = True
                    Case TABLE_S_PHOTEFRAME : inf.bolSPhotoFrame = True
                    Case TABLE_T_JPGINFO : inf.bolTJpgInfo = True
                    Case TABLE_WK_M_GEOINFO : inf.bolWkMGeoInfo = True
                End Select

            Next

            ' sphotoFrame 2021.11.29
            If inf.bolSPhotoFrame = False Then
                ' A missing S_PHOTEFRAME is built from scratch with its key index. An existing one
                ' only gets the columns from its definition that it lacks.
                pRetVal = CreateTableSPhotoFrame(objCat)
            Else
                ' sphotoFrameに項目を追加 2022.1.17
                pRetVal = AppendField2TableSPHOTEFRAME(objCat)
            End If

            ' 名前リスト 2024.6.8
            If inf.bolMNameList = False Then
                ' M_NAMELIST is only ever created here. An existing table is left as it is, even
                ' if its columns differ from GetMNameList2Columns.
                pRetVal = CreateTableMNameList(objCat)
            End If

            'tjpginfの項目を追加
            If inf.bolTJpgInfo = True Then
                ' T_JPGINFO is never created here. Columns are added only when the table already
                ' exists.
                pRetVal = AppendField2TableTjpgInfo(objCat)
            End If

            ' タイトルマスタ 2024.8.9
            If inf.bolMTitle = False Then
                ' M_TITLE follows the same rule as M_NAMELIST: it is created when absent and
                ' otherwise left alone.
                pRetVal = CreateTableMTitle(objCat)
            End If

            ' The catalog reference is dropped before the connection it is bound to is closed.
            objCat = Nothing

            Call objCnn.Close()
            rc = eRetCode.ok
        Catch ex As Exception
            ' A failure while opening the file lands here too, so a missing or unreadable file
            ' also ends as failed.
            Call MsgBox("エラーがありました." & ex.Message)
        End Try
        objCnn = Nothing
        Return rc
    End Function

    '// S_PHOTEFRAMEの作成 2021.11.29
    Private Function CreateTableSPhotoFrame(ByVal objCat As Catalog) As eRetCode

        ' Builds S_PHOTEFRAME from GetSPhotoFrame2Columns and appends it to the catalog. rc
        ' becomes ok only after Tables.Append succeeds. Any error shows a message box.
        Dim rc As eRetCode = eRetCode.failed
        Dim objT As ADOX.Table = Nothing
        Dim objC As ADOX.Column = Nothing
        Dim objF As ADOX.Index = Nothing
        Dim rvInf() As minfTableColumns = Nothing
        Dim intIdx As Integer = 0
        Dim intColumns As Integer = -1
        ' Starts at -1, so after the loop it equals the number of key columns minus one. The two
        ' key entries of S_PHOTEFRAME leave it at 1, and it stays -1 when no entry is a key.
        Dim intPKeyCount As Integer = -1
        Call GetSPhotoFrame2Columns(rvInf)

        ' 2022.1.17
        Try
            objT = New Table

            ' UBound gives the last index, not the count. Seven definitions fill indices 0 to 6,
            ' so intColumns is 6 and the loop covers every entry.
            intColumns = UBound(rvInf)
            ' This literal must stay equal to TABLE_S_PHOTEFRAME, because pChkTable and
            ' AppendField2TableSPHOTEFRAME look the table up by that constant.
            objT.Name = "S_PHOTEFRAME"
            For intIdx = 0 To intColumns
                objC = New Column

                With objC
                    .Name = rvInf(intIdx).strColumName
                    .Type = rvInf(intIdx).enumType
                    .DefinedSize = rvInf(intIdx).intSize

                    ' Key columns and not-null columns get adColFixed, and the rest get
                    ' adColNullable. For example, 出力名 is a key and becomes adColFixed, while パス名
                    ' is not a key, has bolNotNull False, and becomes adColNullable.
                    If (rvInf(intIdx).bolPKey = True) Then
                        .Attributes = ColumnAttributesEnum.adColFixed
                    Else
                        If (rvInf(intIdx).bolNotNull = False) Then
                            .Attributes = ColumnAttributesEnum.adColNullable
                        Else
                            .Attributes = ColumnAttributesEnum.adColFixed
                        End If
                    End If
                End With

                ' Append時にTypeは設定しない
                objT.Columns.Append(objC, ADOX.DataTypeEnum.adVarWChar, 0)

                If (rvInf(intIdx).bolPKey = True) Then
                    intPKeyCount += 1
                End If

            Next

            ' The index is built only when at least one definition is a key. A layout with no key
            ' would produce a table without an index.
            If (intPKeyCount > -1) Then
                ' インデックスを設定
                objF = New Index

                With objF
                    .Name = "Pkey"
                    .PrimaryKey = True

                    ' Key columns are added to the index by name in definition order, giving a
                    ' composite key of 出力名 followed by ファイルキー.
                    For intIdx = 0 To intColumns
                        If (rvInf(intIdx).bolPKey = True) Then
                            .Columns.Append(rvInf(intIdx).strColumName, ADOX.DataTypeEnum.adVarWChar, 0)
                        End If
                    Next

                End With

                ' The index is attached before the table goes into the catalog, so the key is
                ' created together with the table.
                objT.Indexes.Append(objF)
            End If

            ' Only this call writes the new table to the database. Everything before it builds
            ' objects in memory.
            objCat.Tables.Append(objT)

            rc = eRetCode.ok

        Catch ex As Exception
            Call MsgBox("エラーがありました." & ex.Message)
        End Try

        objF = Nothing
        objT = Nothing

        Return rc
    End Function

    '// M_NAMELISTの作成 2024.6.8
    Private Function CreateTableMNameList(ByVal objCat As Catalog) As eRetCode

        ' Uses the same construction as CreateTableSPhotoFrame, driven by GetMNameList2Columns.
        ' Four definitions give intColumns 3. The two key entries 分類 and 値 leave intPKeyCount at 1
        ' and produce a two-column Pkey index.
        Dim rc As eRetCode = eRetCode.failed
        Dim objT As ADOX.Table = Nothing
        Dim objC As ADOX.Column = Nothing
        Dim objF As ADOX.Index = Nothing
        Dim rvInf() As minfTableColumns = Nothing
        Dim intIdx As Integer = 0
        Dim intColumns As Integer = -1
        Dim intPKeyCount As Integer = -1
        Call GetMNameList2Columns(rvInf)
        intColumns = UBound(rvInf)

        Try
            objT = New Table
            ' The name comes from the constant, so it always matches the lookup in pChkTable.
            objT.Name = TABLE_M_NAMELIST

            For intIdx = 0 To intColumns
                objC = New Column

                With objC
                    .Name = rvInf(intIdx).strColumName
                    .Type = rvInf(intIdx).enumType
                    .DefinedSize = rvInf(intIdx).intSize

                    If (rvInf(intIdx).bolPKey = True) Then
                        .Attributes = ColumnAttributesEnum.adColFixed
                    Else
                        If (rvInf(intIdx).bolNotNull = False) Then
                            .Attributes = ColumnAttributesEnum.adColNullable
                        Else
                            .Attributes = ColumnAttributesEnum.adColFixed
                        End If
                    End If
                End With

                objT.Columns.Append(objC, ADOX.DataTypeEnum.adVarWChar, 0)

                If (rvInf(intIdx).bolPKey = True) Then
                    intPKeyCount += 1
                End If

            Next

            If (intPKeyCount > -1) Then
                ' インデックスを設定
                objF = New Index

                With objF
                    .Name = "Pkey"
                    .PrimaryKey = True

                    For intIdx = 0 To intColumns
                        If (rvInf(intIdx).bolPKey = True) Then
                            .Columns.Append(rvInf(intIdx).strColumName, ADOX.DataTypeEnum.adVarWChar, 0)
                        End If
                    Next

                End With

                objT.Indexes.Append(objF)
            End If

            objCat.Tables.Append(objT)

            rc = eRetCode.ok

        Catch ex As Exception
            Call MsgBox("エラーがありました." & ex.Message)
        End Try

        objF = Nothing
        objT = Nothing

        Return rc
    End Function
    '// M_TITLEの作成 2024.8.9
    Private Function CreateTableMTitle(ByVal objCat As Catalog) As eRetCode

        ' Uses the same construction, driven by GetMTitle2Columns. Only ID is a key, so
        ' intPKeyCount ends at 0, which is still above -1, and Pkey covers ID alone.
        Dim rc As eRetCode = eRetCode.failed
        Dim objT As ADOX.Table = Nothing
        Dim objC As ADOX.Column = Nothing
        Dim objF As ADOX.Index = Nothing
        Dim rvInf() As minfTableColumns = Nothing
        Dim intIdx As Integer = 0
        Dim intColumns As Integer = -1
        Dim intPKeyCount As Integer = -1
        Call GetMTitle2Columns(rvInf)
        intColumns = UBound(rvInf)

        Try
            objT = New Table
            objT.Name = TABLE_M_TITLE

            For intIdx = 0 To intColumns
                objC = New Column

                With objC
                    .Name = rvInf(intIdx).strColumName
                    .Type = rvInf(intIdx).enumType
                    .DefinedSize = rvInf(intIdx).intSize

                    If (rvInf(intIdx).bolPKey = True) Then
                        .Attributes = ColumnAttributesEnum.adColFixed
                    Else
                        If (rvInf(intIdx).bolNotNull = False) Then
                            .Attributes = ColumnAttributesEnum.adColNullable
                        Else
                            .Attributes = ColumnAttributesEnum.adColFixed
                        End If
                    End If
                End With

                objT.Columns.Append(objC, ADOX.DataTypeEnum.adVarWChar, 0)

                If (rvInf(intIdx).bolPKey = True) Then
                    intPKeyCount += 1
                End If

            Next

            If (intPKeyCount > -1) Then
                ' インデックスを設定
                objF = New Index

                With objF
                    .Name = "Pkey"
                    .PrimaryKey = True

                    For intIdx = 0 To intColumns
                        If (rvInf(intIdx).bolPKey = True) Then
                            .Columns.Append(rvInf(intIdx).strColumName, ADOX.DataTypeEnum.adVarWChar, 0)
                        End If
                    Next

                End With

                objT.Indexes.Append(objF)
            End If

            objCat.Tables.Append(objT)

            rc = eRetCode.ok

        Catch ex As Exception
            Call MsgBox("エラーがありました." & ex.Message)
        End Try

        objF = Nothing
        objT = Nothing

        Return rc
    End Function

    ' #############
    '   T_JPGINFO
    '  にデータを追加する
    '  2022.2.8
    ' #############
    Private Function AppendField2TableTjpgInfo(ByVal objCat As Catalog) As eRetCode
        ' Adds to the existing T_JPGINFO each column from GetTJPGINFO2Columns whose name is not
        ' already in the table. Existing columns are never altered or removed.
        Dim rc As eRetCode = eRetCode.failed
        Dim objT As Table = Nothing
        Dim objC As Column
        Dim rvInf() As minfTableColumns = Nothing
        Dim intIdx As Integer = 0
        Dim intColumns As Integer = 0
        ' Counts matches starting at -1, so after the scan it equals the matched definitions minus
        ' one. That makes it directly comparable with the UBound held in intColumns.
        Dim intFindCount As Integer = -1
        Call GetTJPGINFO2Columns(rvInf)
        intColumns = UBound(rvInf)
        Try
            objT = New Table
            ' Looking up Tables by a name that is not present raises an error, which the Catch
            ' turns into a message. pChkTable only calls this when the table was found.
            objT = objCat.Tables(TABLE_T_JPGINFO)

            ' Each existing column is checked against the definitions. The inner Exit For stops at
            ' the first match, so each existing column adds at most one to the count.
            For Each objC In objT.Columns

                For intIdx = 0 To intColumns
                    If (objC.Name = rvInf(intIdx).strColumName) Then
                        rvInf(intIdx).bolFind = True
                        intFindCount += 1
                        Exit For
                    End If
                Next
            Next

            ' This is true when at least one definition went unmatched. With twenty definitions
            ' (intColumns 19), finding eighteen leaves intFindCount at 17, so the two missing
            ' columns are added. Finding all twenty gives 19, and nothing is appended.
            If (intColumns > intFindCount) Then
                For intIdx = 0 To intColumns
                    ' Only unmatched definitions are added, in array order. A second run of
                    ' pChkTable therefore finds every name and adds nothing.
                    If (rvInf(intIdx).bolFind = False) Then
                        objC = New Column
                        With objC
                            .Name = rvInf(intIdx).strColumName
                            .Type = rvInf(intIdx).enumType
                            .DefinedSize = rvInf(intIdx).intSize

                            If (rvInf(intIdx).bolNotNull = False) Then
                                .Attributes = ColumnAttributesEnum.adColNullable
                            Else
                                .Attributes = ColumnAttributesEnum.adColFixed
                            End If
                        End With
                        ' Appending to the Columns of a table already held by the catalog changes
                        ' the stored table at once.
                        objT.Columns.Append(objC, ADOX.DataTypeEnum.adVarWChar, 0)
                    End If
                Next
            End If


        Catch ex As Exception
            Call MsgBox("エラーがありました." & ex.Message)
        End Try
        objT = Nothing

        Return rc
    End Function

    ' 2022.1.17
    Private Function AppendField2TableSPHOTEFRAME(ByVal objCat As Catalog) As eRetCode
        ' Applies the same matching and append steps as AppendField2TableTjpgInfo to S_PHOTEFRAME,
        ' using GetSPhotoFrame2Columns. bolPKey is not consulted here, and the Pkey index is not
        ' touched.
        Dim rc As eRetCode = eRetCode.failed
        Dim objT As Table = Nothing
        Dim objC As Column
        Dim rvInf() As minfTableColumns = Nothing
        Dim intIdx As Integer = 0
        Dim intColumns As Integer = 0
        Dim intFindCount As Integer = -1
        Call GetSPhotoFrame2Columns(rvInf)
        intColumns = UBound(rvInf)

        Try

            objT = New Table
            objT = objCat.Tables(TABLE_S_PHOTEFRAME)

            For Each objC In objT.Columns
                For intIdx = 0 To intColumns
                    If (objC.Name = rvInf(intIdx).strColumName) Then
                        rvInf(intIdx).bolFind = True
                        intFindCount += 1
                        Exit For
                    End If
                Next
            Next

            ' With seven definitions, intColumns is 6. If the table holds six of the seven names,
            ' intFindCount is 5 and only the one missing column is appended.
            If (intColumns > intFindCount) Then
                For intIdx = 0 To intColumns
                    If (rvInf(intIdx).bolFind = False) Then
                        objC = New Column

                        With objC
                            .Name = rvInf(intIdx).strColumName
                            .Type = rvInf(intIdx).enumType
                            .DefinedSize = rvInf(intIdx).intSize

                            If (rvInf(intIdx).bolNotNull = False) Then
                                .Attributes = ColumnAttributesEnum.adColNullable
                            Else
                                .Attributes = ColumnAttributesEnum.adColFixed
                            End If
                        End With

                        objT.Columns.Append(objC, ADOX.DataTypeEnum.adVarWChar, 0)
                    End If
                Next
            End If

        Catch ex As Exception
            Call MsgBox("エラーがありました." & ex.Message)
        End Try
        objT = Nothing

        Return rc
    End Function
    ''' <summary>
    ''' Fills rInf with the twenty T_JPGINFO column definitions and replaces whatever array the
    ''' caller passed. The order of the blocks below is the order in which missing columns get
    ''' appended.
    ''' </summary>
    Private Sub GetTJPGINFO2Columns(ByRef rInf() As minfTableColumns)
        Dim intIdx As Integer = -1
        ' ReDim rInf(0), then the first increment to 0 and ReDim Preserve rInf(0), puts the first
        ' entry at index 0. Each later block grows the array by exactly one.
        ReDim rInf(0)
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "TEL" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "おススメ度" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "食べたもの" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 50
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            ' The currency and integer entries carry size 0, while the text entries carry their
            ' defined length.
            .strColumName = "価格" : .enumType = ADOX.DataTypeEnum.adCurrency : .intSize = 0
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "味" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "だし" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "あっさりこってり度" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 10
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "めん" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "辛さ" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 10
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "とっぴんぐ" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 50
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "行ったときの混み具合" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "待ち時間" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "ほし" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 10
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "アルバム名" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 50
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "明るさ" : .enumType = ADOX.DataTypeEnum.adInteger : .intSize = 0
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            ' URL has the largest text size in this list, at 255.
            .strColumName = "URL" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 255
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "いいねフラグ" : .enumType = ADOX.DataTypeEnum.adInteger : .intSize = 0
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "ファイル削除フラグ" : .enumType = ADOX.DataTypeEnum.adInteger : .intSize = 0
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            ' 明るさ, いいねフラグ, ファイル削除フラグ and 回転角度 are the integer entries. All the others except 価格
            ' are adWChar text.
            .strColumName = "回転角度" : .enumType = ADOX.DataTypeEnum.adInteger : .intSize = 0
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .strColumName = "色変換" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 20
        End With
    End Sub
    ' 2021.11.29 追加
    Private Sub GetSPhotoFrame2Columns(ByRef rInf() As minfTableColumns)
        ' The two leading entries are the key. Their order here sets the column order of the Pkey
        ' index in CreateTableSPhotoFrame.
        Dim intIdx As Integer = -1
        ' ReDim without Preserve starts a new array, so bolFind and bolNotNull begin False in
        ' every entry. The append routines rely on bolFind starting False when they mark matches.
        ReDim rInf(0)
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = True : .strColumName = "出力名" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 50
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = True : .strColumName = "ファイルキー" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 100
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = False : .strColumName = "出力ファイル名" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 100
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = False : .strColumName = "パス名" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 255
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            ' The three date entries close the list, so when they are missing from an existing
            ' table they are appended last.
            .bolPKey = False : .strColumName = "作成日" : .enumType = ADOX.DataTypeEnum.adDate : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = False : .strColumName = "更新日" : .enumType = ADOX.DataTypeEnum.adDate : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = False : .strColumName = "写真日付" : .enumType = ADOX.DataTypeEnum.adDate : .intSize = 20
        End With
    End Sub
    '  M_NAMELIST
    Private Sub GetMNameList2Columns(ByRef rInf() As minfTableColumns)
        ' Fills rInf with four M_NAMELIST definitions. 分類 and 値 together form the key, so the same
        ' 値 may appear under different 分類 values, but each pair only once.
        Dim intIdx As Integer = -1
        ReDim rInf(0)
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = True : .strColumName = "分類" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = True : .strColumName = "値" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 50
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = False : .strColumName = "作成日" : .enumType = ADOX.DataTypeEnum.adDate : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = False : .strColumName = "更新日" : .enumType = ADOX.DataTypeEnum.adDate : .intSize = 20
        End With
    End Sub
    '  M_TITLE 2024.08.09
    Private Sub GetMTitle2Columns(ByRef rInf() As minfTableColumns)
        ' Fills rInf with four M_TITLE definitions. ID is an integer key on its own, and its size
        ' of 20 is passed to DefinedSize like the other entries.
        Dim intIdx As Integer = -1
        ReDim rInf(0)
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = True : .strColumName = "ID" : .enumType = ADOX.DataTypeEnum.adInteger : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            ' タイトル is the only text column, and it is nullable because it is not a key and
            ' bolNotNull stays False.
            .bolPKey = False : .strColumName = "タイトル" : .enumType = ADOX.DataTypeEnum.adWChar : .intSize = 50
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = False : .strColumName = "作成日" : .enumType = ADOX.DataTypeEnum.adDate : .intSize = 20
        End With
        intIdx += 1
        ReDim Preserve rInf(intIdx)
        With rInf(intIdx)
            .bolPKey = False : .strColumName = "更新日" : .enumType = ADOX.DataTypeEnum.adDate : .intSize = 20
        End With
    End Sub
End Module
