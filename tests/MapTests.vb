Imports System.IO

''' <summary>
''' The map window (frmMap) as the main window opens it, beside the list and the photo view: its
''' page goes to the browser engine's stand-in (stubs/webengine), its address lookups to the
''' geocoding stand-in. Two photos are listed: Tokyo (N 35°40'30" E 139°45'18") first, then
''' Osaka (N 34°41'10.67" E 135°31'12").
''' </summary>
Public Class MapTests
    Implements IDisposable

    Private ReadOnly mstrDir As String = NewFolder()
    Private ReadOnly mGeo As GeoStandIn
    Private ReadOnly mMap As frmMap = Forms.frmMap

    Public Sub New()
        FreshDatabase()
        MakeJpeg(Path.Combine(mstrDir, "tokyo.jpg"), #2021/07/04 12:34:56#, True)
        MakeJpeg(Path.Combine(mstrDir, "osaka.jpg"), #2021/07/04 12:40:00#, True, {34, 1, 41, 1, 1067, 100, 135, 1, 31, 1, 1200, 100})
        ImportFolder(mstrDir)
        mGeo = New GeoStandIn
        ' On an empty settings folder the main window's load offers a shortcut: closed.
        AnswerDialogs(Sub() Forms.frmPhotoMDI.Show())
        ListFirstMonth()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mGeo.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Directory.Delete(mstrDir, True)
    End Sub

    ''' <summary>
    ''' Each photo selected sets the window's coordinates, address and history and hands the browser
    ''' its Bing page; the map service combo's 国土地理院 hands over that service's address.
    ''' </summary>
    <Fact>
    Public Sub MapFollowsTheSelectedPhoto()
        Assert.Equal("35.675", mMap.txtIdo.Text)
        Assert.Equal("139.755", mMap.TxtKeido.Text)
        Assert.Equal("東京都新宿区西新宿2丁目8-1", mMap.txtAddressName.Text)
        Assert.Contains("Location(35.675,139.755)", mMap.objWeb.DocumentText)

        Forms.frmClass.LstFile.ClearSelected()
        Forms.frmClass.LstFile.SelectedIndex = 1
        Assert.Equal("34.686297", mMap.txtIdo.Text)
        Assert.Equal("135.52", mMap.TxtKeido.Text)
        Assert.Equal("大阪府大阪市中央区大手前2丁目", mMap.txtAddressName.Text)
        Assert.Contains("Location(34.686297,135.52)", mMap.objWeb.DocumentText)
        Assert.Equal({"35.675" & vbTab & "139.755", "34.686297" & vbTab & "135.52"},
                     mMap.LstHistory.Items.Cast(Of String).Select(Function(s) s.Substring(s.IndexOf(vbTab) + 1)).ToArray())

        mMap.CmbMapName.Text = "国土地理院"
        Assert.Equal("http://maps.gsi.go.jp/#18/34.686297/135.52&outtype=JSON", mMap.objWeb.Url.OriginalString)
    End Sub

    ''' <summary>M_GEOINFO's name and prefecture for a position.</summary>
    Private Shared Function GeoInfo(dblIdo As Double, dblKeido As Double) As String
        Return String.Join(" / ", Query("SELECT 住所名, 都道府県名 FROM M_GEOINFO WHERE 緯度数値 = ? AND 経度数値 = ?", dblIdo, dblKeido).
                           Select(Function(r) r("住所名") & " " & r("都道府県名")))
    End Function

    ''' <summary>
    ''' A click on the map reaches the window through its scripting object and fills the 補正 fields;
    ''' 補正緯度・経度保存 moves the shown photo there and files the place in M_GEOINFO.
    ''' </summary>
    <Fact>
    Public Sub MapClickCorrectsThePhotosPosition()
        ' The Bing page's script hands a click at the Tokyo metropolitan office to window.external.
        mMap.objWeb.ObjectForScripting.MouseClickBing(35.6895, 139.6917)
        Assert.Equal("35.689500", mMap.TxtIdoClick.Text)
        Assert.Equal("139.691700", mMap.TxtKeidoClick.Text)
        Assert.Equal("東京都新宿区西新宿2丁目8-1", mMap.txtAddressName.Text)
        Assert.Equal("東京都", mMap.TxtPrif.Text)

        mMap.CmdSetIdoKeido.PerformClick()
        Dim row = Query("SELECT 緯度数値, 経度数値 FROM T_JPGINFO WHERE ファイルキー = ?", Forms.frmPhotoView.lblKey.Text)(0)
        Assert.Equal({35.6895, 139.6917}, {CDbl(row("緯度数値")), CDbl(row("経度数値"))})
        Assert.Equal("東京都新宿区西新宿2丁目8-1 東京都", GeoInfo(35.6895, 139.6917))
    End Sub

    ''' <summary>住所名保存 files the name and prefecture for the shown place; an empty name is refused.</summary>
    <Fact>
    Public Sub AddressNameIsSavedForTheShownPlace()
        mMap.txtAddressName.Text = "皇居外苑"
        mMap.CmdSaveGEOINFO.PerformClick()
        Assert.Equal("皇居外苑 東京都", GeoInfo(35.675, 139.755))

        mMap.txtAddressName.Text = ""
        Assert.Equal("住所名または都道府県名が未設定です.", AnswerDialogs(Sub() mMap.CmdSaveGEOINFO.PerformClick()))
        Assert.Equal("皇居外苑 東京都", GeoInfo(35.675, 139.755))
    End Sub
End Class
