Imports System.IO

Public Class WindowsPiecesTests

    <Fact>
    Public Sub OutPutChoicesComeBackInPhotoViewCaption()
        Using f As New frmOutPut
            f.Show()
            f.lblFontFolor.ForeColor = Color.FromArgb(255, 0, 0)
            f.CmbFontSize.Text = frmOutPut.FONT_SIZE_03
            f.ChkPhotoDate.Checked = True
            f.ChkStar.Checked = False
            f.ChkAddress.Checked = False
            f.ChkBunrui.Checked = False
            f.ChkTenpo.Checked = False
            f.ChkComment.Checked = True
            f.Close()
        End Using
        ' A new photo view holds no settings yet, so its first drawing reads them from the file,
        ' as after a restart.
        Dim jpg As String = Path.Combine(Path.GetTempPath(), "i7caption.jpg")
        Using b As New Bitmap(200, 100)
            b.Save(jpg, Imaging.ImageFormat.Jpeg)
        End Using
        Using v As New frmPhotoView
            v.lblKey.Text = "1"
            v.lblFileJPG.Text = jpg
            v.objGrid.ColumnCount = 2
            v.objGrid.RowCount = 8
            v.objGrid.Item(1, 5).Value = #5/6/2020 7:08:00 AM#
            v.ChkOutPut.Checked = True
            v.TxtComment.Text = "コメント"
            v.pDrawPhotoViewChnage(v.objPicChange)
            Assert.Equal(pINT_FONT_SIZE_03, pintFontSize)
            Dim strText As String = "", strAddr As String = "", col As Color
            v.CreatePutPhotoString(strText, strAddr, col)
            Assert.Equal("2020/05/06" & vbCrLf & " コメント", strText)
            Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb, col.ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub OutPutOpensWithTheDefaultsWhenNoSettingsFile()
        File.Delete(pGetIniFileNameFull())
        Using f As New frmOutPut
            f.Show()
            Assert.Equal(Color.FromArgb(255, 255, 0).ToArgb, f.lblFontFolor.ForeColor.ToArgb)
            Assert.Equal(frmOutPut.FONT_SIZE_02, f.CmbFontSize.Text)
            Assert.True(f.ChkPhotoDateTime.Checked And f.ChkComment.Checked)
            ' The date alone is a choice of its own: the defaults do not come back over it.
            For Each c As CheckBox In {f.ChkPhotoDateTime, f.ChkStar, f.ChkAddress, f.ChkBunrui, f.ChkTenpo, f.ChkComment}
                c.Checked = False
            Next
            f.ChkPhotoDate.Checked = True
            f.Close()
        End Using
        Using f As New frmOutPut
            f.Show()
            Assert.True(f.ChkPhotoDate.Checked)
            Assert.False(f.ChkPhotoDateTime.Checked Or f.ChkComment.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub DesktopMenuMakesTheShortcutTheStartFinds()
        File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "写真の整理.lnk"))
        Assert.Equal(eRetCode.failed, pChk_ShortcutMyApp("写真の整理"))
        Using m As New frmPhotoMDI
            AnswerDialogs(Sub() m.objMenuFileDeskTop.PerformClick(), DialogResult.Yes)
        End Using
        Assert.Equal(eRetCode.ok, pChk_ShortcutMyApp("写真の整理"))
    End Sub

    ''' <summary>
    ''' 画面の整列 (the main window's CmdWindow) puts the three children back where it arranges them
    ''' (the list at the top left, the photo view right of it, the map below the view) after they
    ''' were moved and the list and the map resized.
    ''' </summary>
    <Fact>
    Public Sub WindowButtonArrangesTheChildrenAgain()
        FreshDatabase()
        Dim m As frmPhotoMDI = Forms.frmPhotoMDI
        Dim children() As Form = {Forms.frmClass, Forms.frmPhotoView, Forms.frmMap}
        ' The start's import dialog (an empty database) is closed.
        AnswerDialogs(Sub()
                          m.Show()
                          Application.DoEvents()
                      End Sub)
        Try
            m.CmdWindow.PerformClick()
            Dim arranged() As Rectangle = children.Select(Function(f) f.Bounds).ToArray()
            Assert.Equal(Point.Empty, arranged(0).Location)
            Assert.Equal(New Point(arranged(0).Right, 0), arranged(1).Location)
            Assert.Equal(New Point(arranged(0).Right, arranged(1).Bottom), arranged(2).Location)
            For Each f As Form In children
                f.Location = New Point(40, 50)
            Next
            children(0).Height = 200
            children(2).Size = New Size(300, 150)
            m.CmdWindow.PerformClick()
            Assert.Equal(arranged, children.Select(Function(f) f.Bounds))
        Finally
            m.Close()
        End Try
    End Sub

End Class
