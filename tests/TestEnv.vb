Imports System.IO

' The program's modules keep their state in shared fields, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Helpers shared by the tests.</summary>
Public Module TestEnv
    ''' <summary>The program's default form instances (My.Forms).</summary>
    Friend ReadOnly Property Forms As Global.talviLor.My.MyProject.MyForms
        Get
            Return Global.talviLor.My.MyProject.Forms
        End Get
    End Property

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
        Assert.Equal(eRetCode.ok, pChkMDBFiles())
        Assert.True(System.IO.File.Exists(strFile), "the shipped PRINERIA.mdb was not copied")
        pChkTable()
    End Sub

    ''' <summary>
    ''' Runs the action while a timer on this thread takes, once each, the modal windows it opens
    ''' (found in Application.OpenForms: under Xvfb with no window manager Form.ActiveForm stays
    ''' Nothing), the innermost first. A dialog of the program is handed to fillDialog if given,
    ''' begun from the dialog's own loop so that the timer answers the boxes it opens in turn.
    ''' Any other window, a message box above all, is closed with the result answer gives for it
    ''' and its text (Mono's message box draws its text itself and keeps it in msgbox_text; other
    ''' windows give their caption). Returns the texts of the windows closed so, joined by " / ".
    ''' </summary>
    Public Function AnswerDialogs(action As Action, answer As Func(Of Form, String, DialogResult),
                                  Optional fillDialog As Action(Of Form) = Nothing) As String
        Dim lstTexts As New List(Of String)
        Dim taken As New HashSet(Of Form)
        Dim answered As New Dictionary(Of Form, DialogResult)
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick,
                Sub()
                    ' A window closed since may be shown again (a default instance) and is taken again.
                    taken.RemoveWhere(Function(x) x.IsDisposed OrElse Not x.Visible)
                    ' One answered before its dialog loop began (which clears the result) gets it again.
                    For Each x As Form In answered.Keys.Where(Function(k) taken.Contains(k))
                        x.DialogResult = answered(x)
                    Next
                    Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso Not taken.Contains(x))
                    If f Is Nothing Then Exit Sub
                    taken.Add(f)
                    Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If fld Is Nothing AndAlso fillDialog IsNot Nothing Then
                        f.BeginInvoke(Sub() fillDialog(f))
                        Exit Sub
                    End If
                    Dim strText As String = If(fld Is Nothing, f.Text, CStr(fld.GetValue(f)))
                    lstTexts.Add(strText)
                    f.DialogResult = answer(f, strText)
                    answered(f) = f.DialogResult
                End Sub
            tmr.Start()
            Try
                action()
            Finally
                tmr.Stop()
            End Try
        End Using
        Return String.Join(" / ", lstTexts)
    End Function

    ''' <summary>AnswerDialogs giving every window it closes the one result (Cancel: just closed).</summary>
    Public Function AnswerDialogs(action As Action, Optional result As DialogResult = DialogResult.Cancel,
                                  Optional fillDialog As Action(Of Form) = Nothing) As String
        Return AnswerDialogs(action, Function(f, s) result, fillDialog)
    End Function

    ''' <summary>Double-clicks a control.</summary>
    Public Sub DoubleClick(c As Control)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs the action and returns what it handed the desktop's opener: the argument the recording
    ''' xdg-open of tests/run writes to ~/opened, waited for up to 10 s ("" when none came).
    ''' </summary>
    Public Function Opened(action As Action) As String
        Dim strFile As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "opened")
        File.Delete(strFile)
        action()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While Not (File.Exists(strFile) AndAlso New FileInfo(strFile).Length > 0) AndAlso sw.ElapsedMilliseconds < 10000
            Threading.Thread.Sleep(100)
        End While
        Return If(File.Exists(strFile), File.ReadAllText(strFile), "")
    End Function

    ''' <summary>A new empty folder in the temporary folder (its name has capitals).</summary>
    Public Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Photos" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>
    ''' Writes the 800x600 JPEG photo strFile, its upper half colUpper (red if not given) and its
    ''' lower half blue, shot at datShot. Without bolExif datShot is the file's time, as the program
    ''' dates a photo without EXIF; with bolExif it is in the EXIF of a camera held upright
    ''' (orientation 6), TestMaker TestModel, at N 35°40'30" E 139°45'18" (or intGps: the six
    ''' numerator/denominator pairs of latitude and longitude). Returns strFile.
    ''' </summary>
    Public Function MakeJpeg(strFile As String, datShot As Date, Optional bolExif As Boolean = False,
                             Optional intGps() As Integer = Nothing, Optional colUpper As Color? = Nothing) As String
        Dim ms As New MemoryStream()
        Using bmp As New Bitmap(800, 600), gra As Graphics = Graphics.FromImage(bmp)
            gra.Clear(If(colUpper, Color.Red))
            gra.FillRectangle(Brushes.Blue, 0, 300, 800, 300)
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
        End Using
        Dim bytJpeg() As Byte = ms.ToArray()
        If Not bolExif Then
            File.WriteAllBytes(strFile, bytJpeg)
            File.SetLastWriteTime(strFile, datShot)
            Return strFile
        End If

        ' A little-endian TIFF block: IFD0 at 8 (Make, Model, Orientation, Exif and GPS
        ' pointers), its strings at 74 and 84, the Exif IFD at 94 with the date at 112, the GPS
        ' IFD at 132 with the latitude at 186 and the longitude at 210.
        Dim tiff As New MemoryStream()
        Dim w As New BinaryWriter(tiff)
        Dim entry = Sub(intTag As Integer, intType As Integer, intCount As Integer, intValue As Integer)
                        w.Write(CUShort(intTag)) : w.Write(CUShort(intType)) : w.Write(intCount) : w.Write(intValue)
                    End Sub
        w.Write(New Byte() {AscW("I"c), AscW("I"c)}) : w.Write(CUShort(42)) : w.Write(8)
        w.Write(CUShort(5))
        entry(&H10F, 2, 10, 74) : entry(&H110, 2, 10, 84) : entry(&H112, 3, 1, 6)
        entry(&H8769, 4, 1, 94) : entry(&H8825, 4, 1, 132)
        w.Write(0)
        w.Write(Text.Encoding.ASCII.GetBytes("TestMaker" & vbNullChar & "TestModel" & vbNullChar))
        w.Write(CUShort(1)) : entry(&H9003, 2, 20, 112) : w.Write(0)
        w.Write(Text.Encoding.ASCII.GetBytes(datShot.ToString("yyyy:MM:dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & vbNullChar))
        w.Write(CUShort(4))
        entry(1, 2, 2, AscW("N"c)) : entry(2, 5, 3, 186) : entry(3, 2, 2, AscW("E"c)) : entry(4, 5, 3, 210)
        w.Write(0)
        For Each intPart As Integer In If(intGps, New Integer() {35, 1, 40, 1, 3000, 100, 139, 1, 45, 1, 1800, 100})
            w.Write(intPart)
        Next
        w.Flush()

        Dim bytApp1() As Byte = Text.Encoding.ASCII.GetBytes("Exif" & vbNullChar & vbNullChar).Concat(tiff.ToArray()).ToArray()
        Dim intLen As Integer = bytApp1.Length + 2
        ' The APP1 segment goes right after the JPEG's start marker.
        File.WriteAllBytes(strFile, bytJpeg.Take(2).Concat(New Byte() {&HFF, &HE1, CByte(intLen \ 256), CByte(intLen Mod 256)}) _
                           .Concat(bytApp1).Concat(bytJpeg.Skip(2)).ToArray())
        Return strFile
    End Function

    ''' <summary>
    ''' The import as the user runs it: the folder checked in frmImport's list and 検索 pressed, its
    ''' question answered Yes; the address lookups go to the geocoding stand-in.
    ''' </summary>
    Public Sub ImportFolder(strDir As String)
        Dim frm As frmImport = Global.talviLor.My.MyProject.Forms.frmImport
        frm.Show()
        frm.LstFolder.Items.Add(strDir, True)
        Using New GeoStandIn
            Assert.Equal("指定フォルダの写真ファイルを検索します. / 終了しました.", AnswerDialogs(Sub() frm.CmdSerch.PerformClick(), DialogResult.Yes))
        End Using
        frm.Close()
    End Sub

    ''' <summary>
    ''' Makes photos IMG_0001.jpg, ... without EXIF in a new folder, one shot at each date, and
    ''' imports the folder. Returns the folder.
    ''' </summary>
    Public Function ImportPhotos(ParamArray dates() As Date) As String
        Dim strDir As String = NewFolder()
        For i As Integer = 0 To dates.Length - 1
            MakeJpeg(Path.Combine(strDir, "IMG_" & (i + 1).ToString("0000") & ".jpg"), dates(i))
        Next
        ImportFolder(strDir)
        Return strDir
    End Function

    ''' <summary>
    ''' Opens the photo view and the list window and lists the first month of the 年月 tree, as a
    ''' click on the tree does; the first photo is selected and shown.
    ''' </summary>
    Public Sub ListFirstMonth()
        Forms.frmPhotoView.Show()
        Forms.frmClass.Show()
        Forms.frmClass.lblClassName.Text = "年月一覧"
        Forms.frmClass.ChkCharacter.Checked = True
        Forms.frmClass.CmbDateWhere.Text = "全て"
        Forms.frmClass.pLoadList(True)
        Forms.frmClass.objTree.SelectedNode = Forms.frmClass.objTree.Nodes(0).Nodes(0)
    End Sub

    ''' <summary>
    ''' Closes what ListFirstMonth opened, and the map the shown photo loaded, never shown: a later
    ''' main window then starts with a new map whose history is empty, as at the program's start.
    ''' </summary>
    Public Sub CloseList()
        Forms.frmClass.Close()
        Forms.frmPhotoView.Close()
        Forms.frmMap.Close()
    End Sub

    ''' <summary>
    ''' Runs SQL on the program's database through its connection pOLEDB, the values filling its ?
    ''' marks. A SELECT returns its rows, each read by the column names listed between SELECT and
    ''' FROM; other SQL (to set up rows) returns no rows. The OleDb types are named only by
    ''' inference: System.Data.dll has them too.
    ''' </summary>
    Public Function Query(strSQL As String, ParamArray values() As Object) As List(Of Dictionary(Of String, Object))
        Dim rows As New List(Of Dictionary(Of String, Object))
        Assert.Equal(eRetCode.ok, pConnectPhotoInfoMDB(pOLEDB))
        Try
            Dim cmd = pOLEDB.CreateCommand()
            cmd.CommandText = strSQL
            For Each v As Object In values
                cmd.Parameters.AddWithValue("?", v)
            Next
            If Not strSQL.StartsWith("SELECT ") Then
                cmd.ExecuteNonQuery()
                Return rows
            End If
            Dim strCols() As String = strSQL.Substring(7, strSQL.IndexOf(" FROM ") - 7).Split(","c).Select(Function(c) c.Trim()).ToArray()
            Dim r = cmd.ExecuteReader()
            While r.Read()
                rows.Add(strCols.ToDictionary(Function(c) c, Function(c) r(c)))
            End While
            r.Close()
        Finally
            pOLEDBDisConnectDB(pOLEDB)
        End Try
        Return rows
    End Function
End Module
