''' <summary>What the program opens (web pages, the manual, a photo's URL) reaches the desktop's opener.</summary>
Public Class OpenerTests

    ''' <summary>[!文字] searches the web for the typed text, encoded in UTF-8 with "+" for a space.</summary>
    <Fact>
    Public Sub WebSearchOpensTheEncodedQuery()
        Using m As New frmPhotoMDI
            m.TxtAddressName.Text = "東京 タワー"
            Assert.Equal("http://search.yahoo.co.jp/search?p=%e6%9d%b1%e4%ba%ac+%e3%82%bf%e3%83%af%e3%83%bc&aq=-1&oq=&ei=UTF-8&fr=sfp_as&x=wrt",
                         Opened(Sub() m.CmdIE.PerformClick()))
        End Using
    End Sub

    ''' <summary>ヘルプ → ヘルプ opens the manual.</summary>
    <Fact>
    Public Sub HelpOpensTheManual()
        Using m As New frmPhotoMDI
            Assert.Equal("http://www.photodev.example/files/PHOTOMANUAL.pdf", Opened(Sub() m.objHelpMenuHelp.PerformClick()))
        End Using
    End Sub

    ''' <summary>The photo view's URL button opens the URL saved for the shown photo.</summary>
    <Fact>
    Public Sub PhotoViewOpensThePhotosUrl()
        FreshDatabase()
        ImportPhotos(#5/2/2020 10:20:00 AM#)
        Query("UPDATE T_JPGINFO SET URL = ?", "https://shop.example/menu?item=海辺 の店&size=""L""")
        Try
            ListFirstMonth()
            Assert.Equal("https://shop.example/menu?item=海辺 の店&size=""L""", Opened(Sub() Forms.frmPhotoView.CmdURL.PerformClick()))
        Finally
            CloseList()
        End Try
    End Sub
End Class
