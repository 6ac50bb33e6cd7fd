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

End Class
