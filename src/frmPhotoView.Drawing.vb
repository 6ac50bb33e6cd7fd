' Loads one photo into the view, renders its processed copy and hosts the small input handlers of
' the edit fields. pDrawPhotoView reads the JPEG's embedded data, fits objPic inside panBase and
' fills the info grid. When pOLEDBGetTJPGINFO finds a record for the key made from the file name
' and byte size, it also loads the saved tags into the edit controls. It then calls
' pDrawPhotoViewChnage to draw a rotated, brightened, grayscale or sepia copy with overlaid text
' into objPicChange, and into frmViewer when the viewer box is checked. lblKey, lblFileJPG, lblW,
' lblH, lblTate, CmbRotation and objGrid carry state from the loading step to the rendering and
' date-dialog steps, while mbolEvents, pPhotoView, mbolGetJPGData and
' pbolobjBrightnessValueChanged block reentry or mark values being set by code.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports talviLor.basJPGInfo
Imports talviLor.basComm
Imports talviLor.basprineRia
Imports talviLor.basCommForm
Imports talviLor.basFile
Imports talviLor.basMedia

'▼■２：************************************************************************
' Namespace宣言()：
'*******************************************************************************
'********************************************************************************
' partial class宣言()：
'     Mode：Partial
'*******************************************************************************
Partial Public Class frmPhotoView
    Inherits System.Windows.Forms.Form

#Region "入力制限"

'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：lstAlbumをダブルクリックした場合の処理
'備　考：
'   
'引　数：  object               : 
'        ：ByVal e As System.EventArgs : 
'戻り値：なし
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub lstAlbum_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAlbum.DoubleClick

    ' ListBox.Text is the selected entry, so a double-click copies it into the album box and
    ' closes the shared pick-list panel; an empty list leaves both the box and the panel
    ' unchanged.
    If lstAlbum.Items.Count <> 0 Then
        '取得値を入れる
        TxtAlbum.Text = lstAlbum.Text
        'リスト非表示
        PanList.Visible = False
    End If

End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：LstBunruiListBoxでダブルクリックしたのでその項目を取得する
'備　考：
'   
'引　数：  object               : 
'        ：ByVal e As System.EventArgs : 
'戻り値：なし
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub LstBunrui_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstBunrui.DoubleClick

    ' Same pattern as the album list but targets txtBunrui; PanList is shared by the pick lists,
    ' so hiding it closes whichever list is open.
    If LstBunrui.Items.Count <> 0 Then
        '取得値を入れる
        txtBunrui.Text = LstBunrui.Text
        'リスト非表示
        PanList.Visible = False
    End If

End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：LstTenpoBoxでダブルクリックした場合の処理
'備　考：
'   
'引　数：  object               : 
'        ：ByVal e As System.EventArgs : 
'戻り値：なし
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub LstTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstTenpo.DoubleClick

    ' Entries are read as "comment:store" pairs, and only the second piece is copied.
    If LstTenpo.Items.Count <> 0 Then
        'コメント;店名
        'コメントで取得した場合
        '取得値を入れる
        Dim strTenpo() As String = Nothing

        ' Split cuts at every colon, so "noodles:ShopA" gives "ShopA", and "a:b:c" gives only "b".
        strTenpo = Split(LstTenpo.Text, ":")
        ' Text without a colon yields a single element, so TxtTenpo keeps its old value but the
        ' panel is still hidden.
        If strTenpo.Length >= 2 Then
            TxtTenpo.Text = strTenpo(1)
        End If

        'リスト非表示
        PanList.Visible = False
    End If
End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：CmdTitleMenuの場合の処理
'備　考：
'   
'引　数：  object               : 
'        ：ByVal e As System.EventArgs : 
'戻り値：なし
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub CmdTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdTitle.Click

    ' Forwards sender and e to the MDI parent's title menu handler, so the button and the menu
    ' item behave the same.
    Call frmPhotoMDI.objMenuToolsTitle_Click(sender, e)

End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：撮影日付ダブルクリックの処理
'備　考：
'   
'引　数：  object               : 
'        ：ByVal e As System.EventArgs : 
'戻り値：なし
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub lblDatePhoto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDatePhoto.DoubleClick

    ' Nothing to edit when no shooting date is shown, as after ClearPhotoInfo or when the file was
    ' missing.
    If lblDatePhoto.Text.Length = 0 Then Exit Sub

    ' mbolEvents blocks a second double-click from opening another dialog while this one is still
    ' running.
    If mbolEvents = True Then Exit Sub

    mbolEvents = True

    ' The viewer checkbox is saved here and written back after the dialog closes, so closing the
    ' other forms and showing the dialog cannot leave it changed.
    Dim bolViewer As Boolean
    'Viewer表示するか取得
    bolViewer = ChkViewer.Checked

    ' The MDI parent stays disabled for the whole modal edit and is re-enabled only after the
    ' dialog is disposed.
    frmPhotoMDI.Enabled = False

    'フォームclose
    Call pShowForm(eShowForm.eCloseAll, bastalviLor.eEditPhotoMode.eDustBox)


    '撮影日時の項目
    frmPhotoDate.lblDatePhoto.Text = objGrid.Item(1, 2).Value

    ' Grid row 5 holds the date from the saved database record, not the file's EXIF date in row 2.
    Dim strTime As String = ""
    '時刻
    strTime = objGrid.Item(1, 5).Value
    ' If row 5 is empty or not a date, as when the photo has no saved record, the dialog's date
    ' and time boxes are left as they are.
    If IsDate(strTime) Then
        frmPhotoDate.TxtDateYY.Text = Format(CDate(strTime), "yyyy")
        frmPhotoDate.TxtDateMM.Text = Format(CDate(strTime), "MM")
        frmPhotoDate.TxtDateDD.Text = Format(CDate(strTime), "dd")

        ' "HH" is the 24-hour clock, so afternoon hours appear as 13 to 23; lowercase "mm" is
        ' minutes, while uppercase "MM" above is the month.
        frmPhotoDate.TxtTimeHH.Text = Format(CDate(strTime), "HH")
        frmPhotoDate.TxtTimeMM.Text = Format(CDate(strTime), "mm")
        frmPhotoDate.TxtTimeSS.Text = Format(CDate(strTime), "ss")
    End If

    '撮影日時の画面
    frmPhotoDate.ShowDialog()
    ' Disposing the default instance after ShowDialog means the next reference to frmPhotoDate
    ' gets a fresh form with empty fields.
    frmPhotoDate.Dispose()

    frmPhotoMDI.Enabled = True

    ChkViewer.Checked = bolViewer


    ' The flag is cleared only after the parent and checkbox are restored, so the next
    ' double-click starts from a consistent state.
    mbolEvents = False

End Sub


'******************************************************
'KeyPressFormプロシージャをTextBox部品に適用させるにはどうすればよいですか？ [Windowsフォーム (VB)]（#82095）
'
'KeyPressフォームプロシージャをTextBox部品に適用させるにはどうすればよいので
'しょうか？
'
'現在、Viewerで作業をしたいのですが、Tabキーを押したときの動きがフォーカスを
'もった時にすべて選択されていると動作して欲しいコントロール(Tpicture)と違う方
'へいってしまします。フォームではKeyPeview=Trueにしておけば可能なのでしょうが
'textbox1つ1つ別にプロシージャの記述をしなくてはダメなのでしょうか？
'
'苦手な面なので大変、初心者の質問で恐縮ですが、ご教示頂きたくよろしくお願い
'いたします。 
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲

'KeyPress("Enter")キーでコンボボックスのフォーカスを消す
'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：キーエンターでコントロールのフォーカスを消す
'備　考：
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub txtBunrui_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBunrui.KeyPress
    ' Carriage return (Enter) and character 27 (Escape) are marked handled so the control's
    ' default key processing never sees them; every handler below repeats this check for its own
    ' field.
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub TxtTenpo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTenpo.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub TxtComment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtComment.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

''' <summary>
''' Combo boxes get the same treatment, so pressing Enter while typing in the list does not reach
''' the control.
''' </summary>
Private Sub CmbOsusume_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbOsusume.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub TxtTabeta_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTabeta.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub CmbAji_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbAji.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub CmbDashi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbDashi.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub CmbAsari_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbAsari.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub CmbMen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbMen.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub CmbKarai_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbKarai.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub TxtTopping_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTopping.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub TxtPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPrice.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub CmbKomiguai_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbKomiguai.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub CmbMachiTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbMachiTime.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub

Private Sub TxtTEL_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTEL.KeyPress
    If (e.KeyChar = ControlChars.Cr) OrElse (AscW(e.KeyChar) = 27) Then
        e.Handled = True
    End If
End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：テキストをアクティブにする
'備　考：
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub TextBoxModeOn_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles _
txtBunrui.GotFocus, TxtComment.GotFocus, TxtTenpo.GotFocus, TxtAlbum.GotFocus, TxtTopping.GotFocus

    'GotFocus
    Me.ActiveControl.ImeMode = Windows.Forms.ImeMode.On

End Sub

'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：テキストをアクティブにする
'備　考：
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub TextBoxModeOn_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles _
txtBunrui.LostFocus, TxtComment.LostFocus, TxtTenpo.LostFocus, TxtAlbum.LostFocus, TxtTopping.LostFocus

    'LostFocus
    CType(sender, Control).ImeMode = Windows.Forms.ImeMode.Off

End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：テキストをアクティブにする
'備　考：
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub TextBoxModeOff_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles _
TxtURL.GotFocus, TxtTEL.GotFocus, TxtPrice.GotFocus

    'GotFocus
    Me.ActiveControl.ImeMode = Windows.Forms.ImeMode.Off

End Sub


#End Region

'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：上書きコントロールの表示の有無
'備　考：
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Public Sub pEnabledUpDateControl(ByVal bolOn As Boolean)

    '保存
    CmdSave.Visible = bolOn
    'ゴミ箱
    CmdDustBox.Visible = bolOn

End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：PhoutoViewの項目をクリア
'備　考：
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Private Sub ClearPhotoInfo()

    'Key項目をクリア
    '******************************
    lblKey.Text = ""

    ' Both coordinate texts are cleared before loading so a missing file or an exception does not
    ' leave the previous photo's values on screen.
    TxtIdoKeidoDB.Text = ""
    TxtIdoKeidoOrg.Text = ""

    ' The shooting date label is emptied too, which also disables the date double-click until a
    ' photo loads.
    lblDatePhoto.Text = ""    '撮影日時
    ' Only the key, coordinates, date, map URL and address are cleared here; the tag controls are
    ' reset later, in the no-record branch of pDrawPhotoView.
    txtGoogleURL.Text = ""
    txtAddressNameDB.Text = ""

End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：回転の取得
'備　考：
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Public Function pGetRotation() As Integer
    ' Maps CmbRotation's text to degrees: the left constant gives -90, the right constant gives
    ' 90, and anything else, including empty text, gives 0.
    Dim intRet As Integer = 0

    Dim strTmp As String
    strTmp = CmbRotation.Text

    ' Select Case compares whole strings with the constants, so any other wording in the combo box
    ' falls through to 0; pDrawPhotoView applies the reverse mapping when it loads a record.
    Select Case strTmp
        Case mRotation_LEFT90
            '左回転
            intRet = -90

        Case mRotation_RIGHT90
            '右回転
            intRet = 90
        Case Else
            intRet = 0
    End Select

    Return intRet

End Function


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：表示サイズの調整
'備　考：縮小時リサイズ w=200 *h=150など
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Public Sub pDrawPhotoView(Optional ByVal bolLoadMap As Boolean = True, Optional ByVal bolChangeJPG As Boolean = True)


    ' infJPGView receives what is read from the file itself, and infJPGDB receives the saved
    ' database record for the same photo.
    Dim infJPGView As New pinfJPG()
    Dim infJPGDB As New pInftJPGinf()

    Dim strKey As String = ""

    ' Scale factors start at 1, so a picture already smaller than panBase is never enlarged.
    Dim fltStepOne As Single = 1
    Dim fltWeekHeight As Single = 1
    Dim fltWeekWidth As Single = 1

    '確認
    '-------------------------------------------------------------
    Dim intMaxHight As Integer = panBase.Height
    Dim intMaxWidth As Integer = panBase.Width

    ' The view size starts at the default image size, and one side is then recomputed from the
    ' photo's aspect ratio.
    Dim intViewHeight As Integer = mImageHeight
    Dim intViewWidth As Integer = mImageWidth

    ' The GPS flags pick between the formatted coordinates and the "not set" text for the file and
    ' database coordinate boxes.
    Dim bolJPGGPSOK As Boolean = False
    Dim bolDBGPSOK As Boolean = False


    '背景をクリア
    '*****************************

    Call pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "写真読み込み中...", 3)

    ' Old key and coordinate fields are wiped first, so a missing file leaves lblKey empty and
    ' pDrawPhotoViewChnage exits early.
    Call ClearPhotoInfo()

    'DB読み込みファイルがない場合お知らせ
    If pChk_File(lblFileJPG.Text) = eRetCode.failed Then
        ' A missing file only shows the mismatch label; loading is skipped, but the processed
        ' panel, viewer and map steps below still run.
        frmPhotoMDI.lblFileUnMatch.Visible = True
    Else

        'EXIFの情報を取得
        '*******************************
        '内部設定値をTrueに設定
        mbolGetJPGData = True


        'コントロールの再描画を止める
        '=========================================
        Call pControlRedrawOff(objPic)

        ' objPic is reset to the default size because the aspect-ratio formulas below read
        ' objPic.Height and objPic.Width.
        objPic.Height = mImageHeight
        objPic.Width = mImageWidth

        ' The flag stays True while objBrightness is set by code during loading, and it is cleared
        ' only after all follow-up drawing finishes.
        pbolobjBrightnessValueChanged = True
        Try

            'JPGファイルの場合情報取得
            '***************************
            If pJPGGetInfoALL(lblFileJPG.Text, infJPGView, False) = eRetCode.failed Then
            Else

                'サイズ表示
                lblSize.Text = infJPGView.infF.Size.ToString

                'tateサイズ変換
                '-----------------------------------------
                If infJPGView.bolTate = True Then
                    ' Portrait photos are shown turned, so the derived side is swapped: a 4000 by
                    ' 3000 portrait with objPic.Height 300 gets intViewWidth = 300 * (3000/4000) =
                    ' 225.
                    lblTate.Text = "縦"
                    If infJPGView.intWidth > infJPGView.intHeight Then
                        intViewWidth = objPic.Height * (infJPGView.intHeight / infJPGView.intWidth)
                    Else
                        intViewHeight = objPic.Width * (infJPGView.intWidth / infJPGView.intHeight)
                    End If

                Else
                    ' A landscape photo of 4000 by 3000 with objPic.Width 400 gets intViewHeight =
                    ' 400 * 0.75 = 300; the Double result is rounded when stored in the Integer.
                    lblTate.Text = "横"
                    If infJPGView.intWidth > infJPGView.intHeight Then
                        intViewHeight = objPic.Width * (infJPGView.intHeight / infJPGView.intWidth)
                    Else
                        intViewWidth = objPic.Height * (infJPGView.intWidth / infJPGView.intHeight)
                    End If

                End If

                '比較
                '------------------------------------------
                '最大高さとルーチンで出した画像の縦の高さを比較
                If intViewHeight > intMaxHight Then
                    ' A factor below 1 is computed only for a side that overflows the panel; a
                    ' side that fits keeps 1.
                    fltWeekHeight = intMaxHight / intViewHeight
                End If

                '最大幅とルーチンで出したイメージの横の幅を比べる
                If intViewWidth > intMaxWidth Then
                    fltWeekWidth = intMaxWidth / intViewWidth
                End If


                'ステップ決定
                '-----------------------------------------------
                If fltWeekHeight = fltWeekWidth Then
                    fltStepOne = fltWeekHeight

                ElseIf fltWeekHeight > fltWeekWidth Then

                    '相対的に大きい方が縮小されているか、されていれば欠ける恐れあり？
                    fltStepOne = fltWeekWidth

                ElseIf fltWeekWidth > fltWeekHeight Then

                    '相対的に大きい方が縮小されているか、されていれば欠ける恐れあり？
                    fltStepOne = fltWeekHeight
                End If

                ' Single times Integer is rounded when assigned to the control's Integer size.
                objPic.Height = intViewHeight * fltStepOne
                objPic.Width = intViewWidth * fltStepOne

                ' The old bitmap is disposed before the new one is assigned, so repeated loads do
                ' not hold GDI memory.
                If objPic.Image IsNot Nothing Then
                    objPic.Image.Dispose()
                    objPic.Image = Nothing
                End If

                'イメージ
                objPic.Image = infJPGView.objBmp

                '縦横取得
                If lblTate.Text = "横" Then
                    ' lblW and lblH show the displayed orientation, with the stored sides swapped
                    ' for portrait; pDrawPhotoViewChnage reads them back for its font-size rule.
                    lblW.Text = Format(infJPGView.intWidth, "#,##0")
                    lblH.Text = Format(infJPGView.intHeight, "#,##0")
                Else
                    lblW.Text = Format(infJPGView.intHeight, "#,##0")
                    lblH.Text = Format(infJPGView.intWidth, "#,##0")
                End If

                ' Column 1, rows 0 to 4 hold the file's maker, device, date, latitude and
                ' longitude; rows 5 to 7 hold the database date and coordinates.
                objGrid.Item(1, 0).Value = infJPGView.strMakerName
                objGrid.Item(1, 1).Value = infJPGView.strDeviceName
                objGrid.Item(1, 2).Value = infJPGView.datPhoto

                objGrid.Item(1, 3).Value = infJPGView.dblIdo.ToString
                objGrid.Item(1, 4).Value = infJPGView.dblKeido.ToString

                txtGoogleURL.Text = pIn2String(infJPGView.URLgoogle, False, "")

                ' A value of exactly 0 counts as missing and is greyed out.
                If infJPGView.dblIdo = 0 Then
                    objGrid.Item(1, 3).Style.ForeColor = Color.White
                    objGrid.Item(1, 3).Style.BackColor = Color.Gray

                    bolJPGGPSOK = False
                Else
                    objGrid.Item(1, 3).Style.ForeColor = Color.Black
                    objGrid.Item(1, 3).Style.BackColor = Color.White

                    bolJPGGPSOK = True
                End If

                ' bolJPGGPSOK is assigned again here, so its final value follows the longitude
                ' check alone.
                If infJPGView.dblKeido = 0 Then
                    objGrid.Item(1, 4).Style.ForeColor = Color.White
                    objGrid.Item(1, 4).Style.BackColor = Color.Gray
                    bolJPGGPSOK = False
                Else
                    objGrid.Item(1, 4).Style.ForeColor = Color.Black
                    objGrid.Item(1, 4).Style.BackColor = Color.White
                    bolJPGGPSOK = True
                End If


                If bolJPGGPSOK = False Then
                    TxtIdoKeidoOrg.Text = "【緯度経度未設定】"
                Else
                    ' File coordinates are shown to six decimals; the database coordinates below
                    ' use four.
                    TxtIdoKeidoOrg.Text = Format(infJPGView.dblIdo, "0.000000") & " - " & Format(infJPGView.dblKeido, "0.000000")
                End If

                '撮影日時
                '****************************************
                lblDatePhoto.Text = infJPGView.datPhoto.ToString("yyyy/MM/dd HH:mm")

                ' The record key is the result of pGetFilePathName2FileName, an underscore, and
                ' the byte size; a result of "a.jpg" with 2048 bytes gives "a.jpg_2048", so a
                ' same-named file of another size finds no record.
                strKey = pGetFilePathName2FileName(lblFileJPG.Text) & "_" & infJPGView.infF.Size.ToString


                'キーをラベルに記憶
                '*****************************************
                lblKey.Text = strKey

                'DBの値表示
                '*****************************************
                '表示
                objBrightness.Value = 0

                '写真ビューのための情報取得
                If pOLEDBGetTJPGINFO(strKey, infJPGDB) = 0 Then

                    ' When a saved record exists, its date replaces the file's date in the label.
                    lblDatePhoto.Text = infJPGDB.infJPG.datPhoto.ToString("yyyy/MM/dd HH:mm")

                    '明るさ
                    objBrightness.Value = infJPGDB.int明るさ
                    ' The label is filled from the slider's Value rather than from the record
                    ' field directly.
                    lblBrightness.Text = objBrightness.Value.ToString

                    ' The loaded brightness is remembered so later changes can be compared with
                    ' it.
                    mintPrevBrithness = objBrightness.Value


                    '撮影日時
                    '************************************************
                    objGrid.Item(1, 5).Value = infJPGDB.infJPG.datPhoto
                    ' Database coordinates go to rows 6 and 7 and are greyed by the same zero rule
                    ' as the file values.
                    objGrid.Item(1, 6).Value = infJPGDB.dblIdo.ToString
                    objGrid.Item(1, 7).Value = infJPGDB.dblKeido.ToString


                    If infJPGDB.dblIdo = 0 Then
                        objGrid.Item(1, 6).Style.ForeColor = Color.White
                        objGrid.Item(1, 6).Style.BackColor = Color.Gray

                        bolDBGPSOK = False
                    Else
                        objGrid.Item(1, 6).Style.ForeColor = Color.Black
                        objGrid.Item(1, 6).Style.BackColor = Color.White
                        bolDBGPSOK = True
                    End If

                    If infJPGDB.dblKeido = 0 Then
                        objGrid.Item(1, 7).Style.ForeColor = Color.White
                        objGrid.Item(1, 7).Style.BackColor = Color.Gray
                        bolDBGPSOK = False
                    Else
                        objGrid.Item(1, 7).Style.ForeColor = Color.Black
                        objGrid.Item(1, 7).Style.BackColor = Color.White
                        bolDBGPSOK = True
                    End If

                    'アルバム名
                    TxtAlbum.Text = New String(infJPGDB.strアルバム名.ToCharArray)
                    ' The database text fields are copied into the edit boxes unchanged.
                    txtBunrui.Text = infJPGDB.str分類.ToString()

                    TxtTenpo.Text = infJPGDB.str施設店舗.ToString()
                    TxtComment.Text = infJPGDB.strコメント.ToString()
                    TxtURL.Text = infJPGDB.strURL.ToString()

                    ' Each rating combo box is filled through pAddComboBoxItem with the stored
                    ' string instead of a direct Text assignment.
                    pAddComboBoxItem(infJPGDB.str星, CmbStar, True, True, False)
                    pAddComboBoxItem(infJPGDB.strおススメ度, CmbOsusume, True, True, False)

                    pAddComboBoxItem(infJPGDB.str味, CmbAji, True, True, False)
                    pAddComboBoxItem(infJPGDB.strだし, CmbDashi, True, True, False)
                    pAddComboBoxItem(infJPGDB.strあっさりこってり, CmbAsari, True, True, False)
                    pAddComboBoxItem(infJPGDB.strめん, CmbMen, True, True, False)
                    pAddComboBoxItem(infJPGDB.str辛さ, CmbKarai, True, True, False)
                    pAddComboBoxItem(infJPGDB.str混み具合, CmbKomiguai, True, True, False)
                    pAddComboBoxItem(infJPGDB.str待ち時間, CmbMachiTime, True, True, False)

                    TxtTabeta.Text = infJPGDB.str食べたもの
                    ' The price is stored as an integer, so a saved 0 appears as "0", not as an
                    ' empty box.
                    TxtPrice.Text = infJPGDB.int価格.ToString()
                    TxtTopping.Text = infJPGDB.strとっぴんぐ
                    TxtTEL.Text = infJPGDB.strTEL

                    ' Only a stored value of exactly 1 checks the like box; any other value clears
                    ' it.
                    If infJPGDB.intいいね = 1 Then
                        ChkGood.Checked = True
                    Else
                        ChkGood.Checked = False
                    End If

                    txtAddressNameDB.Text = infJPGDB.str住所名

                    ' Reverse of pGetRotation: -90 and 90 choose the left and right constants, and
                    ' every other angle shows as unrotated.
                    Select Case infJPGDB.int回転角度
                        Case -90
                            '左回転
                            CmbRotation.Text = mRotation_LEFT90
                        Case 90
                            '右回転
                            CmbRotation.Text = mRotation_RIGHT90
                        Case Else
                            CmbRotation.Text = mRotation_0
                    End Select


                    ' Empty and non-empty colors both end up copied straight to CmbColor.Text.
                    Select Case infJPGDB.strColor
                        Case ""
                            CmbColor.Text = ""
                        Case Else
                            CmbColor.Text = infJPGDB.strColor
                    End Select


                    If bolDBGPSOK = False Then
                        TxtIdoKeidoDB.Text = "【緯度経度未設定】"
                    Else
                        TxtIdoKeidoDB.Text = Format(infJPGDB.dblIdo, "0.0000") & " - " & Format(infJPGDB.dblKeido, "0.0000")
                    End If

                    ' The detail panel opens only when something was saved in TxtTabeta.
                    If TxtTabeta.Text.Length = 0 Then

                        ChkEditDetail.Checked = False
                    Else
                        ChkEditDetail.Checked = True
                    End If

                    PanDetail.Enabled = ChkEditDetail.Checked

                Else
                    '保存データなし
                    CmbRotation.Text = mRotation_0
                    ' With no saved record, every tag control is reset, so values from the
                    ' previous photo are never carried over to this one.
                    CmbColor.Text = ""

                    TxtAlbum.Text = ""
                    txtBunrui.Text = ""
                    TxtTenpo.Text = ""
                    TxtComment.Text = ""
                    TxtURL.Text = ""

                    CmbStar.Text = ""
                    CmbOsusume.Text = ""
                    CmbAji.Text = ""
                    CmbDashi.Text = ""
                    CmbAsari.Text = ""
                    CmbMen.Text = ""
                    CmbKarai.Text = ""
                    CmbKomiguai.Text = ""
                    CmbMachiTime.Text = ""

                    TxtTabeta.Text = ""
                    TxtPrice.Text = ""
                    TxtTopping.Text = ""
                    TxtTEL.Text = ""
                    ChkGood.Checked = False

                    ChkEditDetail.Checked = False
                    PanDetail.Enabled = ChkEditDetail.Checked
                End If
            End If

        Catch ex As Exception
            ' If anything above throws, the key is rebuilt so lblKey still matches the file,
            ' although the grid and tags may be only partly filled.
            strKey = pGetFilePathName2FileName(lblFileJPG.Text) & _
                   "_" & infJPGView.infF.Size.ToString
            lblKey.Text = strKey
        Finally
            ' The reference is dropped in every case; the bitmap it held lives on as objPic.Image.
            infJPGView = Nothing

        End Try

        'コントロールの再描画を許可する
        '=========================================
        Call pControlRedrawOn(objPic)

        ' panBase is repainted only after objPic drawing is allowed again, so the resize and the
        ' new image appear in one refresh.
        panBase.Refresh()

    End If

    '処理済みのパネルを置く
    If bolChangeJPG = True Then
        ' Callers pass False to skip rebuilding the processed copy in objPicChange.
        Call pDrawPhotoViewChnage(objPicChange, False)
    End If

    'viewer表示中なら表示
    If ChkViewer.Checked = True Then
        ' The viewer is redrawn only while it is switched on, so a closed viewer is not rebuilt.
        Call pDrawViewer()
    End If

    '表示し終わったらすぐマップロード
    If bolLoadMap = True Then
        ' The map loads last, after the picture and the fields are already visible.
        Call LoadMap()

    End If

    ' Both flags are cleared only after the processed copy, viewer and map are done, so handlers
    ' fired during those steps still see loading in progress.
    pbolobjBrightnessValueChanged = False
    '内部設定値をFalesに設定
    mbolGetJPGData = False

    ' Hides the loading message shown at the start, whether or not the file existed.
    Call pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "写真読み込み中...", 3)

End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'機能名：ますく表示
'　説明：実行された時点の倍率にて表示
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Public Sub pDrawViewer()

    ' Renders into the viewer's picture box with zoom on, which also resizes the viewer window to
    ' fit the image.
    Call pDrawPhotoViewChnage(frmViewer.objPic, True)

End Sub


'▼■★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★★
'概　要：表示サイズの調整
'備　考：白黒、セピア
'▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲▲👈👈
Public Sub pDrawPhotoViewChnage(ByVal objPicPut As PictureBox, Optional ByVal bolZoom As Boolean = False)

    ' A key and a path are both needed; they are set only by a successful pDrawPhotoView.
    If pIn2String(lblKey.Text, False, "") = "" Then Exit Sub
    If pIn2String(lblFileJPG.Text, False, "") = "" Then Exit Sub

    ' pPhotoView blocks reentry; it is reset on the load-error exit and at the end.
    If pPhotoView = True Then Exit Sub

    pPhotoView = True

    Dim intZoomTmp As Single

    ' A zoom text that converts to 0 falls back to a factor of 2.
    intZoomTmp = pIn2Number(CmbZoom.Text)

    If intZoomTmp = 0 Then
        intZoomTmp = 2
    End If

    Dim bolBC As Boolean = False

    Dim bmpDraw As Bitmap
    Try
        ' The bitmap is read from disk on every call, so earlier rotation or brightness changes
        ' never pile up.
        bmpDraw = New Bitmap(lblFileJPG.Text)
    Catch ex As Exception
        pPhotoView = False
        MsgBox("画像表示でエラーがありました." & vbCrLf & ex.Message() & vbCrLf & _
               "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Exit Sub
    End Try
    Dim img As System.Drawing.Image = Nothing

    ' Target size is objPic's size times the zoom, so 400 by 300 at zoom 2 gives 800 by 600.
    Dim intHeight As Integer = objPic.Height * intZoomTmp
    Dim intWidth As Integer = objPic.Width * intZoomTmp

    Dim bolZoomAfter As Boolean = False

    Dim strText As String = ""


    '----縮小用
    Dim fltStep As Single = 1
    Dim fltHeight As Single = 1
    Dim fltWidth As Single = 1

    '-----
    Dim strPutSelect As String = ""
    Dim colTextColor As Color = Color.Yellow

    Dim intViewHeight As Integer
    Dim intViewWidth As Integer

    Dim bolprgOn As Boolean = False


    ' These are the photo's pixel sizes as displayed, used only for the large-image font rule.
    intViewHeight = pIn2Number(lblH.Text)
    intViewWidth = pIn2Number(lblW.Text)

    ' The message is shown only if it is not already visible, and bolprgOn makes sure only this
    ' call hides it, so a call from pDrawPhotoView leaves the message to its caller.
    If frmPhotoMDI.lblMessage.Visible = False Then
        Call pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "写真読み込み中...", 3)
        bolprgOn = True
    End If


    ' Either quarter turn swaps width and height for the box and the viewer window.
    Select Case CmbRotation.Text
        Case mRotation_LEFT90
            '左回転
            bolZoomAfter = True
        Case mRotation_RIGHT90
            '右回転
            bolZoomAfter = True
    End Select

    'コントロールの再描画を止める
    '=========================================
    Call pControlRedrawOff(objPicPut)

    ' The viewer window is sized to the image plus header, caption and a frame-border allowance.
    If bolZoom = True Then
        Call pControlRedrawOff(frmViewer)

        '座標を求める
        If bolZoomAfter = False Then
            frmViewer.Height = _
                intHeight + _
                frmViewer.lblHeader.Height + _
                SystemInformation.CaptionHeight + _
                (SystemInformation.FixedFrameBorderSize.Height * 3)

            frmViewer.Width = _
                intWidth + _
                (SystemInformation.FixedFrameBorderSize.Width * 3)

        Else
            ' For a quarter turn the window's height comes from the image width and its width from
            ' the image height.
            frmViewer.Height = _
                intWidth + _
                frmViewer.lblHeader.Height + _
                SystemInformation.CaptionHeight + _
                (SystemInformation.FixedFrameBorderSize.Width * 4)

            frmViewer.Width = _
                intHeight + _
                (SystemInformation.FixedFrameBorderSize.Height * 3)

        End If

        frmViewer.Refresh()

        ' The picture sits just below the viewer header, so the header does not cover the image.
        objPicPut.Top = frmViewer.lblHeader.Height

    Else
        ' In the in-form panel the picture starts at the top edge.
        objPicPut.Top = 0
    End If

    objPicPut.Left = 0

    Try
        '縮小されている場合
        '-------------------------------------------------------
        If objPicPut.Image IsNot Nothing Then
            ' The previous picture is disposed before replacing it.
            objPicPut.Image.Dispose()
            objPicPut.Image = Nothing
        End If

        '大きさだけ変換
        If bolZoomAfter = False Then
            objPicPut.Height = intHeight
            objPicPut.Width = intWidth
        Else
            objPicPut.Height = intWidth
            objPicPut.Width = intHeight
        End If

        ' A nonzero brightness builds a separate adjusted image with pJPGBrightness, and bolBC
        ' later shrinks the overlay font.
        If objBrightness.Value <> 0 Then
            bolBC = True
            lblBrightness.Text = objBrightness.Value.ToString
            'イメージ
            img = pJPGBrightness(bmpDraw, objBrightness.Value)

            ' Rotate270 turns left by a quarter; with no explicit rotation a portrait photo is
            ' turned right a quarter, so it stands upright.
            Select Case CmbRotation.Text
                Case mRotation_LEFT90
                    '左回転
                    img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                Case mRotation_RIGHT90
                    '右回転
                    img.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case Else
                    '縦位置の単純回転
                    '*************************************************
                    If lblTate.Text = "縦" Then
                        img.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    End If
            End Select

            objPicPut.Image = img

        Else
            ' Zero brightness shows the loaded bitmap itself, rotated in place.
            lblBrightness.Text = "0"

            Select Case CmbRotation.Text
                Case mRotation_LEFT90
                    '左回転
                    bmpDraw.RotateFlip(RotateFlipType.Rotate270FlipNone)

                Case mRotation_RIGHT90
                    '右回転
                    bmpDraw.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case Else
                    '縦位置の単純回転
                    '*************************************************
                    If lblTate.Text = "縦" Then
                        bmpDraw.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    End If

            End Select

            objPicPut.Image = bmpDraw

        End If

        ' Grayscale and sepia each produce a new image, and the one they replace is disposed
        ' straight away.
        Dim imgOld As System.Drawing.Image = objPicPut.Image
        Select Case CmbColor.Text
            Case "白黒"
                objPicPut.Image = pCreateGrayscaleImage(imgOld)
                imgOld.Dispose()

            Case "セピア"
                objPicPut.Image = pCreateSepiatoneImage(imgOld)
                imgOld.Dispose()
        End Select


        ' Output settings are read once and cached in minfOutPut; pSetOutPutInfoToMemory reloads
        ' them after a change.
        If minfOutPut.bolGetData = False Then
            Call pGetSaveOutPut(eGetSave.eGet, minfOutPut)
            minfOutPut.bolGetData = True
        End If


        pintFontSize = pSetFontSizeValue(minfOutPut.strFontSize)

        '対象文字を取得
        Call CreatePutPhotoString(strText, strPutSelect, colTextColor)


        '文字を入れる
        '--------------------------------------
        Dim gra As System.Drawing.Graphics = Nothing
        Dim bol As Boolean = False
        ' Images wider than 4000 pixels as displayed get the font divided by 1.25, so 20 becomes
        ' 16.
        Dim fltMySizeRotation As Single = 1.25

        If bolZoomAfter Then
            If intViewHeight > 4000 Then
                pintFontSize /= fltMySizeRotation
            End If
        Else
            If intViewWidth > 4000 Then
                pintFontSize /= fltMySizeRotation
            End If
        End If

        ' Text is drawn only when CreatePutPhotoString returns something to show.
        If strText.Length <> 0 Then

            '選択されている場合
            'フォントサイズを取得
            pintSize = SetFontSize(pintFontSize)

            ' A font size of 0 from SetFontSize means no text is drawn.
            If pintSize <> 0 Then

                If bolBC = True Then
                    ' With brightness applied the size is cut again by a quarter, so 16 becomes
                    ' 12.
                    pintSize = pintSize * 0.75
                End If

                Dim drawFont As New Font("ＭＳ Ｐゴシック", pintSize)

                Dim drawBrush As New System.Drawing.SolidBrush(colTextColor)


                Try
                    ' The text is drawn into the bitmap itself; Graphics.FromImage throws for
                    ' indexed-pixel images, and the Catch then leaves the image without text.
                    gra = Graphics.FromImage(objPicPut.Image)
                    bol = True

                    gra.DrawString(strText, drawFont, drawBrush, 10, 10)


                Catch ex As Exception
                    MsgBox("写真表示でエラーがありました." & _
                              " " & ex.Message() & _
                              "のエラーがありました.", MsgBoxStyle.Critical, "確認")
                Finally
                    drawBrush.Dispose()
                    drawFont.Dispose()

                    ' bol records that a Graphics was created, so Finally disposes it only in that
                    ' case.
                    colTextColor = Nothing

                    If bol = True Then
                        gra.Dispose()
                    End If

                End Try


            End If

        End If


        ' In the panel the picture is shrunk to fit PanChange by the same smaller-factor rule as
        ' pDrawPhotoView; in the viewer fltStep stays 1, keeping the full zoom size.
        If bolZoom = False Then
            '倍率検索
            '------------------------------------------------------
            If objPicPut.Height > PanChange.Height Then
                fltHeight = PanChange.Height / objPicPut.Height
            End If

            If objPicPut.Width > PanChange.Width Then
                fltWidth = PanChange.Width / objPicPut.Width
            End If

            If fltHeight = fltWidth Then
                fltStep = fltHeight

            ElseIf fltHeight > fltWidth Then

                '相対的に大きい方が縮小されているか、されていれば欠ける恐れあり？
                fltStep = fltWidth

            ElseIf fltWidth > fltHeight Then

                '相対的に大きい方が縮小されているか、されていれば欠ける恐れあり？
                fltStep = fltHeight
            End If

        Else
            'コントロールの再描画を許可する
            '=========================================
            Call pControlRedrawOn(frmViewer)

        End If
        '倍率指定
        '************************************
        objPicPut.Height = objPicPut.Height * fltStep
        ' The factor is applied to the control's size only; the rotated and labelled bitmap is not
        ' resampled here.
        objPicPut.Width = objPicPut.Width * fltStep

        objPicPut.Refresh()


    Catch ex As Exception
        ' Any failure while building the picture is reported, and the redraw and flag resets below
        ' still run.
        MsgBox("画像表示でエラーがありました." & vbCrLf & ex.Message() & vbCrLf & _
               "のエラーがありました.", MsgBoxStyle.Critical, "確認")
    End Try

    'コントロールの再描画を許可する
    '=========================================
    Call pControlRedrawOn(objPicPut)

    '-----------------------
    PanChange.Refresh()

    ' Cleared last, after both refreshes, so another render can start.
    pPhotoView = False

    If bolprgOn = True Then
        Call pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "写真読み込み中...", 3)
    End If

End Sub

''' <summary>
''' Reloads the output settings into minfOutPut and marks them cached, so the next render uses the
''' new values without reading them again.
''' </summary>
Public Sub pSetOutPutInfoToMemory()

    Call pGetSaveOutPut(eGetSave.eGet, minfOutPut)
    minfOutPut.bolGetData = True

End Sub

End Class
