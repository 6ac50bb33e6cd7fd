Imports System.Collections.Generic

''' <summary>The photo database: the shipped PRINERIA.mdb, its upgrade at start and the program's queries on it.</summary>
Public Class DatabaseTests

    ''' <summary>
    ''' Runs the action; a modal window it opens (a message box) is recorded and closed by a timer
    ''' on this thread, so the test does not hang. Returns the texts of those windows.
    ''' </summary>
    Private Shared Function ModalTexts(action As Action) As String
        Dim lst As New List(Of String)
        Using tmr As New System.Windows.Forms.Timer
            tmr.Interval = 200
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                         If f.Modal Then
                                             Dim strText As String = f.Text
                                             For Each c As Control In f.Controls
                                                 strText &= " " & c.Text
                                             Next
                                             lst.Add(strText)
                                             f.Close()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            action()
            tmr.Stop()
        End Using
        Return String.Join(" / ", lst)
    End Function

    ''' <summary>
    ''' Runs SQL on the program's database through its connection pOLEDB (to set up rows and to look
    ''' at the result). The OleDb types are named only by inference: System.Data.dll has them too.
    ''' </summary>
    Private Shared Function Query(strSQL As String, ParamArray values() As Object) As List(Of Dictionary(Of String, Object))
        Dim rows As New List(Of Dictionary(Of String, Object))
        Assert.Equal(eRetCode.ok, pConnectPhotoInfoMDB(pOLEDB))
        Try
            Dim cmd = pOLEDB.CreateCommand()
            cmd.CommandText = strSQL
            For Each v As Object In values
                cmd.Parameters.AddWithValue("?", v)
            Next
            If strSQL.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then
                Dim r = cmd.ExecuteReader()
                While r.Read()
                    Dim row As New Dictionary(Of String, Object)
                    For i As Integer = 0 To r.FieldCount - 1
                        row(r.GetName(i)) = r(i)
                    Next
                    rows.Add(row)
                End While
                r.Close()
            Else
                cmd.ExecuteNonQuery()
            End If
        Finally
            pOLEDBDisConnectDB(pOLEDB)
        End Try
        Return rows
    End Function

    ''' <summary>The tables and their columns as the ADOX catalog lists them (as pChkTable reads them).</summary>
    Private Shared Function Schema() As SortedDictionary(Of String, String)
        Dim dic As New SortedDictionary(Of String, String)
        Dim cnn As New ADODB.Connection
        cnn.Open("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & pGetMDBFile() & ";")
        Dim cat As New ADOX.Catalog
        cat.ActiveConnection = cnn
        For Each t As ADOX.Table In cat.Tables
            dic(t.Name) = String.Join(",", t.Columns.Select(Function(c) c.Name))
        Next
        cnn.Close()
        Return dic
    End Function

    <Fact>
    Public Sub ChkTableUpgradesTheShippedDatabaseOnce()
        Assert.Equal("", ModalTexts(AddressOf FreshDatabase))

        Dim before As SortedDictionary(Of String, String) = Schema()
        Assert.Equal({"M_ADDRESS", "M_GEOINFO", "M_NAMELIST", "M_PREFECTURE", "M_TITLE", "S_PHOTEFRAME", "T_JPGINFO", "WK_M_GEOINFO"}, before.Keys)
        Assert.Equal("出力名,ファイルキー,出力ファイル名,パス名,作成日,更新日,写真日付", before("S_PHOTEFRAME"))
        Assert.Equal("分類,値,作成日,更新日", before("M_NAMELIST"))
        Assert.Equal("ID,タイトル,作成日,更新日", before("M_TITLE"))
        Dim cols() As String = before("T_JPGINFO").Split(","c)
        For Each strCol As String In {"ファイルキー", "撮影日DB", "作成日", "TEL", "おススメ度", "食べたもの", "価格", "アルバム名", "明るさ", "URL", "いいねフラグ", "ファイル削除フラグ", "回転角度", "色変換"}
            Assert.Contains(strCol, cols)
        Next
        Assert.Equal(cols.Length, cols.Distinct().Count())

        ' A second start finds everything in place and changes nothing.
        Assert.Equal("", ModalTexts(Sub() pChkTable()))
        Assert.Equal(before, Schema())
    End Sub

    <Fact>
    Public Sub PhotoCountCountsTheRowsOutsideTheDustBox()
        FreshDatabase()
        For i As Integer = 1 To 3
            Query("INSERT INTO T_JPGINFO (ファイルキー, ファイル名, 撮影日, ファイル削除フラグ, ごみ箱フラグ) VALUES (?, ?, ?, 0, ?)",
                  "IMG_000" & i & ".JPG_1", "IMG_000" & i & ".JPG", New Date(2020, 5, i, 10, 20, 30), If(i = 3, 1, 0))
        Next
        Dim intCount As Integer = -1
        Assert.Equal(eRetCode.ok, pOLEDBGetTJPINFO2PhotoCount(intCount))
        Assert.Equal(2, intCount)
        Assert.Equal(New Date(2020, 5, 2, 10, 20, 30), Query("SELECT 撮影日 FROM T_JPGINFO WHERE ファイルキー = ?", "img_0002.jpg_1")(0)("撮影日"))
    End Sub

End Class
