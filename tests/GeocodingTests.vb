Imports talviLor
Imports talviLor.My

''' <summary>
''' The geocoding lookups against the stand-in of stubs/geocoder (GeoStandIn): the import's
''' address lookup and the toolbar's place-name search. (住所のメンテ's lookup is tested in
''' EditJobsTests.)
''' </summary>
Public Class GeocodingTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub ImportedPhotosAreFiledUnderTheirPrefectures()
        ' One photo taken in Tokyo (N 35°40'30" E 139°45'18"), one in Osaka (N 34°41'10.67"
        ' E 135°31'12"); the import asks the stand-in for their addresses.
        FreshDatabase()
        Dim strDir As String = NewFolder()
        MakeJpeg(IO.Path.Combine(strDir, "tokyo.jpg"), #2021/07/04 12:34:56#, True)
        MakeJpeg(IO.Path.Combine(strDir, "osaka.jpg"), #2021/07/04 12:34:56#, True, {34, 1, 41, 1, 1067, 100, 135, 1, 31, 1, 1200, 100})
        ImportFolder(strDir)
        IO.Directory.Delete(strDir, True)
        Dim frm As frmClass = MyProject.Forms.frmClass
        frm.Show()
        frm.lblClassName.Text = "年月一覧"
        frm.CmdClassChange.PerformClick()
        Assert.Equal("都道府県一覧", frm.lblClassName.Text)
        Assert.Equal({"東京都" & vbTab, "大阪府" & vbTab}, frm.objTree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
    End Sub

    ''' <summary>The place-name search of the main window's toolbar; returns its message boxes.</summary>
    Private Function ToolbarSearch(strName As String) As String
        Dim frm As frmPhotoMDI = MyProject.Forms.frmPhotoMDI
        ' On an empty database the window's load offers a shortcut and the import: both are closed.
        AnswerDialogs(Sub() frm.Show())
        frm.TxtAddressName.Text = strName
        Using New GeoStandIn
            Return AnswerDialogs(Sub() frm.CmdToolConvert.PerformClick())
        End Using
    End Function

    <Fact>
    Public Sub ToolbarSearchMovesTheMapAndStoresThePlace()
        FreshDatabase()
        Assert.Equal("", ToolbarSearch("京都府庁"))
        Assert.Equal("35.0214", MyProject.Forms.frmMap.txtIdo.Text)
        Assert.Equal("135.7556", MyProject.Forms.frmMap.TxtKeido.Text)
        ' M_GEOINFO now holds the place under the name the service gave.
        Dim dblIdo As Double = 0, dblKeido As Double = 0
        Assert.Equal(eRetCode.ok, pOLEDBGetAddressName2IdoKeido("京都府庁", dblIdo, dblKeido))
        Assert.Equal(35.0214, dblIdo)
        Assert.Equal(135.7556, dblKeido)
    End Sub

    <Fact>
    Public Sub ToolbarSearchForAnUnknownNameClearsTheCoordinates()
        FreshDatabase()
        MyProject.Forms.frmMap.txtIdo.Text = "35.0214"
        ' Both lookups find nothing: one box, the program's "not found"; an exception would add its
        ' own box before it.
        Assert.Equal("住所名に一致した緯度・経度がありませんでした.", ToolbarSearch("どこにもない村"))
        Assert.Equal("", MyProject.Forms.frmMap.txtIdo.Text)
        Assert.Equal("", MyProject.Forms.frmPhotoMDI.txtIdo.Text)
    End Sub

End Class
