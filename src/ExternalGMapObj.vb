''' <summary>
''' COM-visible so the embedded map's script can call these methods.
''' </summary>
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class ExternalGMapObj
    ''' <summary>
    ''' Fills the click coordinate boxes and shows the click label, then passes the box text to
    ''' pYahooIdoKeido2AddressName to get an address. Its return code is ignored here, unlike
    ''' MouseClickBing, and the prefecture box is left unchanged.
    ''' </summary>
    Public Sub MouseClick(lat As Double, lng As Double)
        ' The lookup below reads these text boxes, so it gets the pSeido values rounded to six
        ' decimals.
        frmMap.TxtIdoClick.Text = pSeido(lat).ToString("0.000000")
        frmMap.TxtKeidoClick.Text = pSeido(lng).ToString("0.000000")

        frmMap.lblClick.Visible = True
        Dim sAddressName As String = ""
        Dim str_ret_json_prif As String = ""
        Dim strBookMark As String = ""
        '座標から住所を返す
        pYahooIdoKeido2AddressName(frmMap.TxtIdoClick.Text, frmMap.TxtKeidoClick.Text, sAddressName, str_ret_json_prif, strBookMark, True)
        frmMap.txtAddressName.Text = sAddressName
    End Sub

    Public Sub MouseClickBing(lat As Double, lng As Double)
        ' Uses the same rounded formatting as MouseClick, so both handlers hand the lookup
        ' identical six-decimal strings.
        frmMap.TxtIdoClick.Text = pSeido(lat).ToString("0.000000")
        frmMap.TxtKeidoClick.Text = pSeido(lng).ToString("0.000000")

        frmMap.lblClick.Visible = True
        Dim sAddressName As String = ""
        Dim str_ret_json_prif As String = ""
        Dim strBookMark As String = ""
        '座標から住所を返す
        If pYahooIdoKeido2AddressName(frmMap.TxtIdoClick.Text, frmMap.TxtKeidoClick.Text, sAddressName, str_ret_json_prif, strBookMark, True) = eRetCode.failed Then
            ' On a failed lookup, both result boxes are emptied before returning, so text from an
            ' earlier click does not stay beside the new coordinates.
            frmMap.txtAddressName.Text = ""
            frmMap.TxtPrif.Text = ""
            Exit Sub
        End If

        frmMap.txtAddressName.Text = sAddressName
        frmMap.TxtPrif.Text = str_ret_json_prif
    End Sub

    Public Sub MouseMove(lat As Double, lng As Double)


    End Sub

End Class
