Imports System.Collections.Generic

''' <summary>The photo database: the shipped PRINERIA.mdb, its upgrade at start and the program's queries on it.</summary>
Public Class DatabaseTests

    ''' <summary>The tables and their columns as the ADOX catalog lists them (as pChkTable reads them).</summary>
    Private Shared Function Schema(strFile As String) As SortedDictionary(Of String, String)
        ' A sorted dictionary keeps the tables in its comparer's order, so the key list can be
        ' matched against a fixed array and two snapshots compared whole.
        Dim dic As New SortedDictionary(Of String, String)
        Dim cnn As New ADODB.Connection
        cnn.Open("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & strFile & ";")
        Dim cat As New ADOX.Catalog
        cat.ActiveConnection = cnn
        For Each t As ADOX.Table In cat.Tables
            ' Each table maps to its column names joined by commas in catalog order. A repeated
            ' name would overwrite rather than throw, because the indexer is used instead of Add.
            dic(t.Name) = String.Join(",", t.Columns.Select(Function(c) c.Name))
        Next
        cnn.Close()
        Return dic
    End Function

    <Fact>
    Public Sub ChkTableUpgradesTheShippedDatabaseOnce()
        ' The shipped file beside the executable is checked first. It lacks S_PHOTEFRAME and 色変換,
        ' so finding them after FreshDatabase shows the start-up upgrade added them.
        Dim shipped As SortedDictionary(Of String, String) = Schema(pAdd_PathFile(pGetExePath(), pFILE_MDB))
        Assert.False(shipped.ContainsKey("S_PHOTEFRAME"))
        Assert.DoesNotContain("色変換", shipped("T_JPGINFO").Split(","c))
        ' The empty result means FreshDatabase raised no dialog.
        Assert.Equal("", AnswerDialogs(AddressOf FreshDatabase))

        Dim before As SortedDictionary(Of String, String) = Schema(pGetMDBFile())
        ' These names must stay in the dictionary's sort order, so a new table has to be inserted
        ' in its sorted place.
        Assert.Equal({"M_ADDRESS", "M_GEOINFO", "M_NAMELIST", "M_PREFECTURE", "M_TITLE", "S_PHOTEFRAME", "T_JPGINFO", "WK_M_GEOINFO"}, before.Keys)
        ' Column order is compared exactly as the catalog returns it.
        Assert.Equal("出力名,ファイルキー,出力ファイル名,パス名,作成日,更新日,写真日付", before("S_PHOTEFRAME"))
        Dim cols() As String = before("T_JPGINFO").Split(","c)
        For Each strCol As String In {"ファイルキー", "撮影日DB", "作成日", "TEL", "おススメ度", "食べたもの", "価格", "アルバム名", "明るさ", "URL", "いいねフラグ", "ファイル削除フラグ", "回転角度", "色変換"}
            Assert.Contains(strCol, cols)
        Next
        ' No column may appear twice, which catches an upgrade that re-adds a column already
        ' present.
        Assert.Equal(cols.Length, cols.Distinct().Count())

        ' A second start finds everything in place and changes nothing.
        Assert.Equal("", AnswerDialogs(Sub() pChkTable()))
        ' It must also leave every table and column as before, so the whole schema dictionary is
        ' compared.
        Assert.Equal(before, Schema(pGetMDBFile()))
    End Sub

    ''' <summary>The 年月 tree as text: "year: month (count), ...".</summary>
    Private Shared Function TreeText() As String
        ' Root texts are trimmed and child texts kept, giving, for example, "2020: 05 (002), 06
        ' (001)".
        Return String.Join(" | ", Forms.frmClass.objTree.Nodes.Cast(Of TreeNode).Select(
            Function(n) n.Text.Trim() & ": " & String.Join(", ", n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text))))
    End Function

    <Fact>
    Public Sub YearMonthTreeListsByShootingDateAndImportDate()
        FreshDatabase()
        ' Rows as an import leaves them: 撮影日DB empty (the tree fills it from 撮影日), 作成日 the
        ' moment of the import; one was imported long ago, one lies in the dust box.
        Dim photos = {("A.JPG", #2020/05/02 10:20:30#, 0), ("B.JPG", #2020/05/31 23:59:59#, 0),
                      ("C.JPG", #2020/06/01 00:00:00#, 0), ("D.JPG", #2019/12/31 08:00:00#, 0),
                      ("E.JPG", #2020/05/15 12:00:00#, 1)}
        ' Each key is the name plus "_1", and the tuple's third item goes to ごみ箱フラグ. Only E.JPG is
        ' binned, and with the dust box unchecked it is left out, so May counts 002.
        For Each p In photos
            Query("INSERT INTO T_JPGINFO (ファイルキー, ファイル名, パス名, 撮影日, 緯度数値, ファイル削除フラグ, ごみ箱フラグ) VALUES (?, ?, '/photos', ?, 0, 0, ?)",
                  p.Item1 & "_1", p.Item1, p.Item2, p.Item3)
        Next
        ' Only D.JPG gets an old 作成日. Under 今日 it drops out, and with it the whole 2019 year.
        Query("UPDATE T_JPGINFO SET 作成日 = #2019/01/01 09:00:00# WHERE ファイル名 = 'D.JPG'")

        Forms.frmClass.Show()
        Try
            Forms.frmClass.lblClassName.Text = "年月一覧"
            Forms.frmClass.ChkCharacter.Checked = True
            Forms.frmPhotoView.ChkDustBox.Checked = False
            Forms.frmClass.CmbDateWhere.Text = "全て"
            ' The year, a tab and the month node's text choose which month pLoadList puts in
            ' LstFile.
            Forms.frmClass.TxtClick.Text = "2020" & vbTab & "/05 (002)"
            Assert.Equal("", AnswerDialogs(Sub() Forms.frmClass.pLoadList(True)))

            ' C.JPG at 2020/06/01 00:00:00 falls in June and B.JPG at 23:59:59 on the 31st stays
            ' in May, so a month ends just before the next month's 1st.
            Assert.Equal("2019: 12 (001) | 2020: 05 (002), 06 (001)", TreeText())
            ' The month's list holds the photos from the 1st up to, not including, the 1st of the next month.
            Dim lines = Forms.frmClass.LstFile.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList()
            Assert.Equal(2, lines.Count)
            Assert.StartsWith("02-10:20", lines(0))
            Assert.Contains("A.JPG", lines(0))
            Assert.StartsWith("31-23:59", lines(1))
            Assert.Contains("B.JPG", lines(1))
            ' 'b.jpg' finds B.JPG because the text match ignores case. 撮影日DB was left empty at
            ' insert, so a value here means loading the tree filled it from 撮影日.
            Assert.Equal(#2020/05/31 23:59:59#, Query("SELECT 撮影日DB FROM T_JPGINFO WHERE ファイル名 = 'b.jpg'")(0)("撮影日DB"))

            ' 今日: only photos imported within the last day.
            Forms.frmClass.CmbDateWhere.Text = "今日"
            Assert.Equal("", AnswerDialogs(Sub() Forms.frmClass.pLoadList(True)))
            Assert.Equal("2020: 05 (002), 06 (001)", TreeText())
        Finally
            Forms.frmClass.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RowsWrittenByTheProgramReadBackWithDatesAndCoordinates()
        FreshDatabase()
        ' The row is keyed "P.JPG_100" in upper case, while the write below uses "p.jpg_100" and
        ' relies on the same case-insensitive match.
        Query("INSERT INTO T_JPGINFO (ファイルキー, ファイル名, パス名, ファイルサイズ, 撮影日, 撮影日DB, 緯度数値, 経度数値, 緯度数値ORG, 経度数値ORG, ファイル削除フラグ, ごみ箱フラグ) VALUES (?, 'P.JPG', '/photos', ?, ?, ?, 0, 0, 0, 0, 0, 0)",
              "P.JPG_100", 100.0, #2021/03/04 05:06:07#, #2021/03/04 05:06:07#)
        Dim dblIdo As Double = 35.681236
        Dim dblKeido As Double = 139.767125
        Dim strMsg As String = AnswerDialogs(
            Sub()
                Dim inf As New pInftJPGinf
                inf.bolUpDateIdoKeido = True
                inf.dblIdo = dblIdo
                inf.dblKeido = dblKeido
                Assert.Equal(eRetCode.ok, pOLEDBWriteTJPGINFO("p.jpg_100", inf))
                Assert.Equal(eRetCode.ok, pOLEDBWriteMGEOINFO(dblIdo, dblKeido, "東京都千代田区丸の内1丁目", "東京都", ""))
                ' Only 撮影日DB changes. The read-back's datPhoto takes the new date, while 撮影日 keeps
                ' 2021/03/04 05:06:07.
                Assert.Equal(eRetCode.ok, pOLEDBUpdateTJPGINFOPthoDateDb("P.JPG_100", #2021/03/05 23:59:58#))
            End Sub)
        Assert.Equal("", strMsg)

        Dim r As New pInftJPGinf
        Assert.Equal(eRetCode.ok, pOLEDBGetTJPGINFO("P.JPG_100", r))
        Assert.Equal(#2021/03/05 23:59:58#, r.infJPG.datPhoto)
        Assert.Equal(dblIdo, r.dblIdo)
        Assert.Equal(dblKeido, r.dblKeido)
        ' The address name is the one written to M_GEOINFO for the same coordinates, since the
        ' T_JPGINFO write carried none.
        Assert.Equal("東京都千代田区丸の内1丁目", r.str住所名)
        Assert.Equal(#2021/03/04 05:06:07#, Query("SELECT 撮影日 FROM T_JPGINFO")(0)("撮影日"))

        Dim strName As String = "", strPrif As String = "", strBookMark As String = ""
        Assert.Equal(eRetCode.ok, pOLEDBGetIdoKeido2AddressName(dblIdo, dblKeido, strName, strPrif, strBookMark))
        Assert.Equal("東京都", strPrif)
    End Sub

    <Fact>
    Public Sub PhotoCountCountsTheRowsOutsideTheDustBox()
        FreshDatabase()
        For i As Integer = 1 To 3
            ' Photos fall on 1 to 3 May 2020, and only i = 3 is binned, so 2 are counted.
            Query("INSERT INTO T_JPGINFO (ファイルキー, ファイル名, 撮影日, ファイル削除フラグ, ごみ箱フラグ) VALUES (?, ?, ?, 0, ?)",
                  "IMG_000" & i & ".JPG_1", "IMG_000" & i & ".JPG", New Date(2020, 5, i, 10, 20, 30), If(i = 3, 1, 0))
        Next
        ' Starting at -1 shows that the call itself set the count.
        Dim intCount As Integer = -1
        Assert.Equal(eRetCode.ok, pOLEDBGetTJPINFO2PhotoCount(intCount))
        Assert.Equal(2, intCount)
        ' The lower-case key still finds the row, and the date reads back to the second.
        Assert.Equal(New Date(2020, 5, 2, 10, 20, 30), Query("SELECT 撮影日 FROM T_JPGINFO WHERE ファイルキー = ?", "img_0002.jpg_1")(0)("撮影日"))
    End Sub

End Class
