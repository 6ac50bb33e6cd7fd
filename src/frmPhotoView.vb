' Declares a photo-viewing form: the controls it exposes to the rest of the program, the flags
' that gate its event handlers, and constants that index a two-column detail grid. In that grid,
' column 0 holds the item label and column 1 holds the value. Rows 0 to 7 hold metadata read from
' the photo and from the database. Construction runs the designer setup, and Dispose releases the
' designer container before the base form.
Imports System.Drawing.Drawing2D
Imports System.ServiceProcess

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPhotoView
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblH As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblTate As Label
    Friend WithEvents lblW As Label
    Friend WithEvents objPic As PictureBox
    Friend WithEvents PanChange As Panel
    Friend WithEvents objPicChange As PictureBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TxtIdoKeidoOrg As TextBox
    Friend WithEvents TxtIdoKeidoDB As TextBox
    Friend WithEvents objToolTip As ToolTip
    Friend WithEvents lblDatePhoto As Label
    Friend WithEvents CmdNext As Button
    Friend WithEvents CmdPrev As Button
    Friend WithEvents PanDetail As Panel
    Friend WithEvents ChkEditDetail As CheckBox
    Friend WithEvents ChkPhotoDetail As CheckBox
    Friend WithEvents CmdDustBox As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents ChkViewer As CheckBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ChkOutPut As CheckBox
    Friend WithEvents CmdSlide As Button
    Friend WithEvents PanList As Panel
    Friend WithEvents CmdClose As Button
    Friend WithEvents lblTile As Label
    Friend WithEvents lstAlbum As ListBox
    Friend WithEvents LstTenpo As ListBox
    Friend WithEvents LstBunrui As ListBox
    Friend WithEvents lblSize As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents CmbColor As ComboBox
    Friend WithEvents ChkDustBox As CheckBox

    Private mImageWidth As Single = 0
    Private mImageHeight As Single = 0
    Private mintPrevBrithness As Integer = 0

    Private mGridRowHeiht As Double = 0      'グリッドの諸元 20200105

    Private mbolEvents As Boolean = False   '操作に対する応答をするか　20200428
    Private mbolGridEventsOn As Boolean = False   '操作に対する応答をするか　20200428
    Private mbolSetComboBox As Boolean = False

    Private mfrmClosing As Boolean = False   '呼出し元から閉じられる状態か

    Private mbolEventsMap As Boolean = False
    Private mbolEventsNextPrev As Boolean = False

    Private Const mMSG_NO As String = ""

    Public pPhotoView As Boolean = False
    Public pEventsMapLinked As Boolean = False
    Public pbolMessageOff As Boolean = False
    Public pbolobjBrightnessValueChanged As Boolean = False

    Private mbolGetJPGData As Boolean = False

    ''' <summary>
    ''' The rotation labels are instance fields rather than constants, so each form instance holds
    ''' its own copy of these texts.
    ''' </summary>
    Private mRotation_0 As String = "00"
    Private mRotation_RIGHT90 As String = "→右"
    Private mRotation_LEFT90 As String = "←左"

    Private mbolLoadEvents As Boolean = False

    Private Const mKEY_KUGI As String = ":"

    Public pintSize As Integer = 0

    Private Const COL_項目名 As Integer = 0
    ''' <summary>
    ''' Only the value-column index is public, so outside callers can address the value cells; the
    ''' label-column index stays private to the form.
    ''' </summary>
    Public Const COL_値 As Integer = 1

    Public Const ROW_メーカー名 As Integer = 0
    Public Const ROW_カメラ機種名 As Integer = 1
    Public Const ROW_撮影日 As Integer = 2
    ''' <summary>
    ''' Rows 3–4 and 6–7 pair up, with the photo's own coordinates first and the stored ones second.
    ''' The shooting dates at rows 2 and 5 follow the same photo-then-database order.
    ''' </summary>
    Public Const ROW_緯度数値PHOTO As Integer = 3
    Public Const ROW_経度数値PHOTO As Integer = 4
    Public Const ROW_撮影日DB As Integer = 5
    Public Const ROW_緯度数値DB As Integer = 6
    Public Const ROW_経度数値DB As Integer = 7

    Private Const mMSG_縦 As String = "縦"
    Private Const mMSG_横 As String = "横"

    Private mintCountCmbOsusume As Integer = 0
    Private mintCountCmbAji As Integer = 0
    Private mintCountCmbCmbDashi As Integer = 0
    Private mintCountCmbAsari As Integer = 0
    Private mintCountCmbMen As Integer = 0
    Private mintCountCmbKarai As Integer = 0

    Private minfOutPut As basprineRia.pinfPhotoFrame

    ''' <summary>
    ''' InitializeComponent has to run first so every WithEvents control above exists before any
    ''' handler or caller uses it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose, not on the finalizer path
            ' where disposing is False. It is skipped when the designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
