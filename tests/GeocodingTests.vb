Imports talviLor

''' <summary>The geocoding lookups against the stand-in of stubs/geocoder.</summary>
Public Class GeocodingTests

    <Fact>
    Public Sub ReverseLookupGivesTheNearestAddressAndItsPrefecture()
        ' The lookup the import runs for every photo position (here without the database).
        Dim strName As String = "", strPrif As String = "", strBookMark As String = ""
        Using New GeoStandIn
            Assert.Equal(eRetCode.ok, pYahooIdoKeido2AddressName(35.01, 135.77, strName, strPrif, strBookMark, False))
        End Using
        Assert.Equal("京都府京都市上京区下立売通新町西入薮ノ内町", strName)
        Assert.Equal("京都府", strPrif)
    End Sub

    <Fact>
    Public Sub AddressUpkeepLookupCutsTheAddressOutOfTheJson()
        ' 住所のメンテ (frmEditAddress) asks for one position without the database.
        Dim strName As String = "", strPrif As String = "", strBookMark As String = ""
        Using New GeoStandIn
            Assert.Equal(eRetCode.ok, basGoogleMapAPI.pGoogleIdoKeido2AddressName(43.1, 141.3, strName, strPrif, strBookMark, False))
        End Using
        Assert.Equal("北海道札幌市中央区北3条西6丁目", strName)
        Assert.Equal("北海道", strPrif)
    End Sub

End Class
