' Shared Windows Forms helpers that read screen sizes, and fill, copy and search ListBox,
' CheckedListBox and ComboBox items. They also toggle buttons and the wait cursor, save and
' restore a form's size and position in a per-form Shift-JIS text file, and write list items to a
' file. Others manage the current user's Run registry value and start a program with the runas
' verb. Most methods take the form or control as an argument and keep no state of their own. The
' exceptions are mlngX/mlngY, written by pMsgBoxXy and read by the hook procedure, and
' mlngHandleToHookProc, which that procedure passes to UnhookWindowsHookEx. Many helpers swallow
' exceptions and report through basComm.eRetCode or a message box instead.
Imports System.Drawing
Imports System.Drawing.Imaging
Module basCommForm
    ''' <summary>
    ''' Two Integers in x-then-y order, the layout GetCursorPos fills through its ByRef argument.
    ''' </summary>
    Private Structure pinfPOINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure
    Private Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As pinfPOINTAPI) As Integer
    ''' <summary>
    ''' Sent by pControlRedrawOff with wParam 0 and by pControlRedrawOn with wParam 1.
    ''' </summary>
    Private Const WM_SETREDRAW = &HB
    Private Declare Function SetWindowsHookEx Lib "user32.dll" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As Integer, ByVal hMod As Integer, ByVal dwThreadId As Integer) As Integer
    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Private Declare Function UnhookWindowsHookEx Lib "user32.dll" (ByVal hHook As Integer) As Integer
    ''' <summary>
    ''' Message-box position in pixels: pMsgBoxXy writes it and MsgboxAtXyEq00CBTHookProc passes it
    ''' to SetWindowPos.
    ''' </summary>
    Dim mlngX As Long = 0
    Dim mlngY As Long = 0
    ''' <summary>
    ''' Hook handle that MsgboxAtXyEq00CBTHookProc releases with UnhookWindowsHookEx once it has
    ''' moved the window.
    ''' </summary>
    Private mlngHandleToHookProc As Long
    ''' <summary>
    ''' Height/width pair returned by the size getters below.
    ''' </summary>
    Public Structure pinfWH
        Dim h As Integer
        Dim w As Integer
    End Structure
    Private Const mKEY_KUGI As String = ":"
    Private ConstmAssembly As System.Reflection.Assembly
    Public pDATAGRIDVIEW_FORMAT_NUMBER As Object = "0.#"
    Public pDATAGRIDVIEW_DATE As Object = "yyyy/MM/dd HH:mm:ss"
#Region "API定義"
    ''' <summary>
    ''' lpvParam is declared ByRef infRect, so with SPI_GETWORKAREA the API writes the work-area
    ''' rectangle straight into the caller's structure.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "USER32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, ByRef lpvParam As infRect, ByVal fuWinIni As Integer) As Integer
#End Region
    Private Const SPI_GETWORKAREA = 48
    ''' <summary>
    ''' Field order Left, Top, Right, Bottom matches the rectangle layout the API writes; changing
    ''' the order would scramble the returned values.
    ''' </summary>
    Public Structure infRect
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
#Region "ワーク領域取得"
    ''' <summary>
    ''' All four outputs are zeroed first, so a zero return from the API or an exception leaves the
    ''' caller with 0,0,0,0. Right and Bottom are edge coordinates, not sizes, so width is rlngEx -
    ''' rlngSx; for example, a 1920x1040 work area at the origin gives 0,0,1920,1040.
    ''' </summary>
    Public Sub pGetScreenAreaXy(ByRef rlngSx As Integer, ByRef rlngSy As Integer, ByRef rlngEx As Integer, ByRef rlngEy As Integer)
        Dim w_winRect As infRect
        w_winRect = New infRect
        rlngSx = 0
        rlngSy = 0
        rlngEx = 0
        rlngEy = 0
        Try
            If SystemParametersInfo(SPI_GETWORKAREA, 0, w_winRect, 0) <> 0 Then
                rlngSx = w_winRect.Left
                rlngSy = w_winRect.Top
                rlngEx = w_winRect.Right
                rlngEy = w_winRect.Bottom
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Form表示位置に関関連する情報等を取得"
    ''' <summary>
    ''' Bounds covers the whole primary display, taskbar included; pGetScreenWidth/pGetScreenHeight
    ''' use the working area instead.
    ''' </summary>
    Public Function pGetPrimaryScreenWH() As pinfWH
        pGetPrimaryScreenWH.h = Screen.PrimaryScreen.Bounds.Height
        pGetPrimaryScreenWH.w = Screen.PrimaryScreen.Bounds.Width
    End Function
    ''' <summary>
    ''' Screen.GetBounds(Control) picks the display the form is on, so on multi-monitor setups this
    ''' can differ from pGetPrimaryScreenWH.
    ''' </summary>
    Public Function pGetDisplayScreenWH(ByVal objF As Windows.Forms.Form) As pinfWH
        pGetDisplayScreenWH.h = Screen.GetBounds(objF).Height
        pGetDisplayScreenWH.w = Screen.GetBounds(objF).Width
    End Function
    ''' <summary>
    ''' Same display choice as pGetDisplayScreenWH, but the working area excludes the taskbar and
    ''' docked bars.
    ''' </summary>
    Public Function pGetDisplayWorkingScreenWH(ByVal objF As Windows.Forms.Form) As pinfWH
        pGetDisplayWorkingScreenWH.h = Screen.GetWorkingArea(objF).Height
        pGetDisplayWorkingScreenWH.w = Screen.GetWorkingArea(objF).Width
    End Function
    Public Function pGetFormClientSize(ByVal objF As Windows.Forms.Form) As pinfWH
        Dim w_size As System.Drawing.Size
        w_size = objF.ClientSize
        pGetFormClientSize.h = w_size.Height
        pGetFormClientSize.w = w_size.Width
    End Function
    ''' <summary>
    ''' h is the height of a horizontal scroll bar and w the width of a vertical one, both from
    ''' system metrics.
    ''' </summary>
    Public Function pGetScrollBarWH() As pinfWH
        pGetScrollBarWH.h = SystemInformation.HorizontalScrollBarHeight
        pGetScrollBarWH.w = SystemInformation.VerticalScrollBarWidth
    End Function
#End Region
    ''' <summary>
    ''' Returns ok only when the combo's text exactly equals one of its items. With bolUpper both
    ''' sides go through UCase, so text "abc" matches an item "ABC"; otherwise the comparison is
    ''' case-sensitive.
    ''' </summary>
    Public Function pChkCurrText2ComboBoxItems(ByVal objCmb As Windows.Forms.ComboBox, Optional ByVal bolUpper As Boolean = False) As basComm.eRetCode
        Dim w_strText As String = pIn2String(objCmb.Text, False, "")
        Dim w_strItem As String = ""
        Dim w_intC As Integer = 0
        Dim w_bol As Boolean = False
        ' Empty text is always failed, even if the list holds an empty item.
        If w_strText.Length = 0 Then Return basComm.eRetCode.failed
        If bolUpper Then w_strItem = UCase(w_strText) Else w_strItem = w_strText
        For w_intC = 0 To objCmb.Items.Count - 1
            If w_strItem = If(bolUpper, UCase(objCmb.Items(w_intC)), CStr(objCmb.Items(w_intC))) Then w_bol = True : Exit For
        Next
        If w_bol Then Return basComm.eRetCode.ok Else Return basComm.eRetCode.failed
    End Function
#Region "ListBox関連"
    ''' <summary>
    ''' Two modes. With bolCRLF the text is split into lines and every line is added with no
    ''' duplicate check, time header, time stamp or selection; only bolLastSelected still applies.
    ''' Otherwise a single item is added unless an equal one exists, and may be selected and
    ''' followed by a time-stamp line.
    ''' </summary>
    Public Sub pAddListBoxItem(ByVal strText As String, ByRef objLst As Windows.Forms.ListBox, Optional ByVal bolFindChk As Boolean = True,
                                 Optional ByVal bolPutTime As Boolean = False, Optional ByVal bolSelected As Boolean = True,
                                 Optional ByVal bolTimeHeader As Boolean = False, Optional ByVal bolLastSelected As Boolean = False,
                                 Optional ByVal bolCRLF As Boolean = False,
                                 Optional ByVal bolBeginUpdate As Boolean = True)
        Dim w_intC As Integer = 0
        Dim w_bolFind As Boolean = False
        Dim w_strArr() As String
        Dim w_bolis As Boolean = False
        ReDim w_strArr(0)
        If bolBeginUpdate Then objLst.BeginUpdate()
        If bolCRLF Then
            ' Text without a CRLF is added as one item, still unchecked for duplicates.
            If InStr(strText, vbCrLf) = 0 Then
                objLst.Items.Add(strText)
            Else
                w_strArr = Split(strText, vbCrLf)
                ' InStr returns 1 only when the text starts with a tab; the later lines then get a
                ' leading tab too, so vbTab & "a" & vbCrLf & "b" becomes the items "<tab>a" and
                ' "<tab>b".
                If InStr(strText, vbTab) = 1 Then w_bolis = True
                For w_intC = 0 To UBound(w_strArr)
                    If w_bolis = False Then
                        objLst.Items.Add(w_strArr(w_intC))
                    Else
                        If w_intC = 0 Then
                            objLst.Items.Add(w_strArr(w_intC))
                        Else
                            objLst.Items.Add(vbTab & w_strArr(w_intC))
                        End If
                    End If
                Next
            End If
        Else
            ' The header is prefixed before the duplicate search, so the same message logged a
            ' second later differs in its time part and is added again.
            If bolTimeHeader Then strText = Format(Now, "HH:mm:ss") & " : " & strText
            ' An empty list cannot hold a duplicate, so the search is skipped.
            If objLst.Items.Count = 0 Then GoTo Step2
            If bolFindChk Then
                For w_intC = 0 To objLst.Items.Count - 1
                    If objLst.Items.Item(w_intC) = strText Then
                        w_bolFind = True
                        ' A found item is never added again; bolSelected only decides whether the
                        ' existing copy becomes selected.
                        If bolSelected = False Then Exit For
                        objLst.SelectedIndex = w_intC
                        Exit For
                    End If
                Next
            End If
Step2:
            If w_bolFind = False Then
                objLst.Items.Add(strText)
                If bolSelected Then
                    ' In a sorted list the new item's index is unknown, so it is searched by text
                    ' and the first equal entry is selected.
                    If objLst.Sorted = False Then
                        objLst.SelectedIndex = objLst.Items.Count - 1
                    Else
                        For w_intC = 0 To objLst.Items.Count - 1
                            If objLst.Items(w_intC) = strText Then
                                objLst.SelectedIndex = w_intC
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' Only when an item was actually added, a "--" plus current time line follows it
                ' and takes the selection away from the new item.
                If bolPutTime Then
                    objLst.Items.Add("--" & Now.ToString())
                    objLst.SelectedIndex = objLst.Items.Count - 1
                End If
            End If
        End If
        'end step
        If bolLastSelected Then objLst.SelectedIndex = objLst.Items.Count - 1
        ' Pairs with the BeginUpdate above; passing bolBeginUpdate False lets a caller wrap
        ' several adds in its own BeginUpdate/EndUpdate.
        If bolBeginUpdate Then
            objLst.EndUpdate() : objLst.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Same logic as the single-item path of pAddListBoxItem, applied to a CheckedListBox and
    ''' without BeginUpdate/EndUpdate; new items are added unchecked.
    ''' </summary>
    Public Sub pAddCheckedListBoxItem(ByVal strText As String, ByRef objLst As Windows.Forms.CheckedListBox, Optional ByVal bolFindChk As Boolean = True,
                                     Optional ByVal bolPutTime As Boolean = False, Optional ByVal bolSelected As Boolean = True,
                                     Optional ByVal bolTimeHeader As Boolean = False, Optional ByVal bolLastSelected As Boolean = False)
        Dim w_intC As Integer = 0
        Dim w_bolFind As Boolean = False
        If bolTimeHeader Then strText = Format(Now, "HH:mm:ss") & " : " & strText
        If objLst.Items.Count = 0 Then GoTo Step2
        If bolFindChk Then
            For w_intC = 0 To objLst.Items.Count - 1
                If objLst.Items.Item(w_intC) = strText Then
                    w_bolFind = True
                    If bolSelected = False Then Exit For
                    objLst.SelectedIndex = w_intC
                    Exit For
                End If
            Next
        End If
Step2:
        If w_bolFind = False Then
            objLst.Items.Add(strText)
            If bolSelected Then
                If objLst.Sorted = False Then
                    objLst.SelectedIndex = objLst.Items.Count - 1
                Else
                    For w_intC = 0 To objLst.Items.Count - 1
                        If objLst.Items(w_intC) = strText Then
                            objLst.SelectedIndex = w_intC
                            Exit For
                        End If
                    Next
                End If
            End If
            If bolPutTime Then
                objLst.Items.Add("--" & Now.ToString())
                objLst.SelectedIndex = objLst.Items.Count - 1
            End If
        End If
        'end step
        If bolLastSelected Then objLst.SelectedIndex = objLst.Items.Count - 1
    End Sub
#End Region
#Region "ComboBox関連"
    ''' <summary>
    ''' Compares each item through ToString against strText and adds it only when absent. Unlike the
    ''' list versions, selection defaults to off, and a new item is selected by the last index.
    ''' </summary>
    Public Sub pAddComboBoxItem(ByVal strText As String, ByRef objCmb As Windows.Forms.ComboBox, Optional ByVal bolFindChk As Boolean = True, Optional ByVal bolSelected As Boolean = False, Optional ByVal bolTimeHeader As Boolean = False)
        Dim w_intC As Integer = 0
        Dim w_bolFind As Boolean = False
        If objCmb.Items.Count = 0 Then GoTo Step2
        If bolFindChk Then
            For w_intC = 0 To objCmb.Items.Count - 1
                If objCmb.Items.Item(w_intC).ToString() = strText Then
                    w_bolFind = True
                    If bolSelected = False Then Exit For
                    objCmb.SelectedIndex = w_intC
                    Exit For
                End If
            Next
        End If
Step2:
        If w_bolFind = False Then
            objCmb.Items.Add(strText)
            If bolSelected Then objCmb.SelectedIndex = objCmb.Items.Count - 1
        End If
        'end step
    End Sub
#End Region
    ''' <summary>
    ''' Clears the destination first and copies each item's string form, so objects in the source
    ''' arrive as plain strings. Errors are swallowed, so a failure can leave a partial copy.
    ''' </summary>
    Public Sub pComboBox2ComboBox(ByVal objCmbFrom As Windows.Forms.ComboBox, ByVal objCmbTo As Windows.Forms.ComboBox)
        Dim w_intC As Integer = 0
        Try
            objCmbTo.Items.Clear()
            For w_intC = 0 To objCmbFrom.Items.Count - 1
                objCmbTo.Items.Add(objCmbFrom.Items.Item(w_intC).ToString())
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' With bolAddSpace True every item is copied; with False, items that pIn2String turns into an
    ''' empty string are skipped.
    ''' </summary>
    Public Sub pComboBox2ListBox(ByVal objCmbFrom As Windows.Forms.ComboBox, ByVal objListTo As Windows.Forms.ListBox, Optional ByVal bolAddSpace As Boolean = True)
        Dim w_intC As Integer = 0
        Try
            objListTo.Items.Clear()
            For w_intC = 0 To objCmbFrom.Items.Count - 1
                If bolAddSpace Then
                    objListTo.Items.Add(objCmbFrom.Items.Item(w_intC).ToString())
                Else
                    If pIn2String(objCmbFrom.Items.Item(w_intC).ToString(), False, "") <> "" Then
                        objListTo.Items.Add(objCmbFrom.Items.Item(w_intC).ToString())
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of pComboBox2ListBox in the other direction, with the same bolAddSpace filter.
    ''' </summary>
    Public Sub pListBox2ComboBox(ByVal objListFrom As Windows.Forms.ListBox, ByVal objCmbTo As Windows.Forms.ComboBox, Optional ByVal bolAddSpace As Boolean = True)
        Dim w_intC As Integer = 0
        Try
            objCmbTo.Items.Clear()
            For w_intC = 0 To objListFrom.Items.Count - 1
                If bolAddSpace Then
                    objCmbTo.Items.Add(objListFrom.Items.Item(w_intC).ToString())
                Else
                    If pIn2String(objListFrom.Items.Item(w_intC).ToString(), False, "") <> "" Then
                        objCmbTo.Items.Add(objListFrom.Items.Item(w_intC).ToString())
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Selects the first item whose string equals strIn. An empty strIn or no match leaves the
    ''' current selection unchanged.
    ''' </summary>
    Public Sub pComboBox2SelectIndex(ByVal objCmb As Windows.Forms.ComboBox, ByVal strIn As String)
        Dim w_intC As Integer = 0
        Try
            If pIn2String(strIn, False, "") = "" Then Exit Sub
            For w_intC = 0 To objCmb.Items.Count - 1
                If objCmb.Items.Item(w_intC).ToString() = strIn Then objCmb.SelectedIndex = w_intC : Exit For
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Enables or disables direct Button and CheckBox children of the form, and those one level
    ''' inside a Panel. Matching is by the exact runtime class name, so subclasses and controls in
    ''' other containers are not touched. Disabling also turns on the wait cursor and enabling turns
    ''' it off.
    ''' </summary>
    Public Sub pEnabledCommandBoutton(ByVal objF As Windows.Forms.Form, ByVal bolOn As Boolean, Optional ByVal bolTagCheck As Boolean = False, Optional ByVal bolPanelBt As Boolean = True)
        Dim w_objC1 As Windows.Forms.Control
        Dim w_objC2 As Windows.Forms.Control
        For Each w_objC1 In objF.Controls
            ' With bolTagCheck, a top-level control with a non-empty Tag is skipped whole,
            ' including a Panel and everything in it.
            If bolTagCheck And pIn2String(w_objC1.Tag, False, "") <> "" Then GoTo Step1
            If w_objC1.GetType().Name.ToLower() = "button" Then
                w_objC1.Enabled = bolOn
            ElseIf w_objC1.GetType().Name.ToLower() = "checkbox" Then
                w_objC1.Enabled = bolOn
            ElseIf w_objC1.GetType().Name.ToLower() = "panel" Then
                If bolPanelBt Then
                    For Each w_objC2 In w_objC1.Controls
                        If w_objC2.GetType().Name.ToLower() = "button" Then
                            If bolTagCheck And pIn2String(w_objC2.Tag, False, "") <> "" Then Continue For
                            w_objC2.Enabled = bolOn
                        End If
                        If w_objC2.GetType().Name.ToLower() = "checkbox" Then
                            If bolTagCheck And pIn2String(w_objC2.Tag, False, "") <> "" Then Continue For
                            w_objC2.Enabled = bolOn
                        End If
                    Next
                Else
                    ' When bolPanelBt is False the Panel itself is toggled instead of its buttons,
                    ' which enables or disables all its children at once.
                    w_objC1.Enabled = bolOn
                End If
            End If
Step1:
        Next
        If bolOn = False Then
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Application.UseWaitCursor = True
        Else
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Application.UseWaitCursor = False
        End If
    End Sub
    ''' <summary>
    ''' Clears and copies as strings with no exception handling, so errors reach the caller.
    ''' </summary>
    Public Sub pSetListBox2ComboBox(ByVal objLst As Windows.Forms.ListBox, ByVal objCmb As Windows.Forms.ComboBox)
        Dim w_intC As Integer = 0
        objCmb.Items.Clear()
        For w_intC = 0 To objLst.Items.Count - 1
            objCmb.Items.Add(objLst.Items.Item(w_intC).ToString())
        Next
    End Sub
    ''' <summary>
    ''' Same copy as pSetListBox2ComboBox, between two ListBoxes.
    ''' </summary>
    Public Sub pSetListBox2ListBox(ByVal objLstFrom As Windows.Forms.ListBox, ByVal objLstTo As Windows.Forms.ListBox)
        Dim w_intC As Integer = 0
        objLstTo.Items.Clear()
        For w_intC = 0 To objLstFrom.Items.Count - 1
            objLstTo.Items.Add(objLstFrom.Items.Item(w_intC).ToString())
        Next
    End Sub
    ''' <summary>
    ''' In eGet mode, restores the form's size and position from "&lt;Name&gt;_frm.ini", or
    ''' "&lt;Name&gt;_&lt;Tag&gt;_frm.ini" when bolSetTagName is set and Tag is not null. Without
    ''' that file it optionally fills and centres the form on the primary working area and returns
    ''' failed. In save mode it rewrites the file from the current bounds unless the form is
    ''' minimized. Read and write errors end in one message box.
    ''' </summary>
    Public Function pGetSaveFormSetting(ByVal bolGet As basComm.eGetSave, ByVal objF As Windows.Forms.Form, Optional ByVal bolSetWidthHeight As Boolean = True,
                                        Optional ByVal bolSetTagName As Boolean = False, Optional ByVal bolSetTopLeft As Boolean = True,
                                        Optional ByVal bolSetYZero As Boolean = False, Optional ByVal bolSetXZero As Boolean = False,
                                        Optional ByVal bolSetFirstFormWH As Boolean = False, Optional ByVal bolPathExe As Boolean = False) As basComm.eRetCode
        Dim w_ret As basComm.eRetCode = basComm.eRetCode.failed
        Dim w_objScreen As Windows.Forms.Screen
        Dim w_intWidthAll As Integer = 0
        Dim w_strErr As String = ""
        Dim w_strLine As String = ""
        Dim w_intPos As Integer = 0
        Dim w_dblValue As Double = 0
        ' Overwritten by the bolPathExe branch below; only the branch decides the folder.
        Dim w_strPath As String = basFile.pGetPath2GalratecAppSettingExeRoute()
        Dim w_strKey As String
        Dim w_strFile As String = ""
        If bolPathExe = False Then
            w_strPath = basFile.pGetPath2GalratecAppSettingExeRoute()
        Else
            w_strPath = basFile.pGetPath2Exe()
        End If
        ' Makes sure the folder exists before the file is read or written.
        basFile.pCreatePath(w_strPath)
        If bolSetTagName = False Then
            w_strFile = w_strPath & "\" & objF.Name & "_frm.ini"
        ElseIf basComm.IsNull(objF.Tag, True) Then
            w_strFile = w_strPath & "\" & objF.Name & "_frm.ini"
        Else
            w_strFile = w_strPath & "\" & objF.Name & "_" & objF.Tag & "_frm.ini"
        End If
        Try
            If bolGet = basComm.eGetSave.eGet Then
                If System.IO.File.Exists(w_strFile) = False Then
                    Try
                        If bolSetFirstFormWH Then
                            objF.Width = Screen.PrimaryScreen.WorkingArea.Width
                            objF.Height = Screen.PrimaryScreen.WorkingArea.Height
                        End If
                        If bolSetTopLeft Then
                            With objF
                                ' Centres on the primary working area: 1920 wide with an 800-wide
                                ' form gives Left (1920 - 800) / 2 = 560.
                                .Left = (Screen.PrimaryScreen.WorkingArea.Width - .Width) / 2
                                .Top = (Screen.PrimaryScreen.WorkingArea.Height - .Height) / 2
                            End With
                        Else
                            If bolSetXZero Then objF.Left = 0
                            If bolSetYZero Then objF.Top = 0
                        End If
                    Catch ex As Exception
                    End Try
                    ' failed here means "no saved file"; the form may still have been resized and
                    ' moved above.
                    w_ret = basComm.eRetCode.failed
                Else
                    Dim w_objReader As System.IO.StreamReader = Nothing
                    Try
                        ' The summed working-area widths of all screens bound the saved Left; two
                        ' 1920-wide screens give 3840.
                        For Each w_objScreen In Screen.AllScreens
                            w_intWidthAll += w_objScreen.WorkingArea.Width
                        Next
                        w_objReader = New System.IO.StreamReader(w_strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
                        Do
                            w_strLine = w_objReader.ReadLine()
                            If w_strLine <> "" Then
                                ' The key is taken through the colon by Mid(line, 1, pos), which
                                ' is why the Case labels end with ":". The dashed lines contain no
                                ' colon and are ignored.
                                w_intPos = InStr(w_strLine, ":")
                                If w_intPos > 0 Then
                                    w_strKey = Mid(w_strLine, 1, w_intPos)
                                    ' The text after the first colon is parsed by
                                    ' basComm.pcNumeric.
                                    w_dblValue = basComm.pcNumeric(Mid(w_strLine, w_intPos + 1))
                                    ' Each Case label must match the text the save branch writes
                                    ' character for character, so the two branches must change
                                    ' together.
                                    Select Case w_strKey
                                        Case "FORM_WIDTH:"
                                            ' A saved size is applied only if it exceeds half the
                                            ' current size (integer division): with a form 800
                                            ' wide, 300 is ignored and 500 is applied.
                                            If bolSetWidthHeight AndAlso w_dblValue > objF.Width \ 2 Then objF.Width = w_dblValue
                                        Case "FORM_HEITH:"
                                            If bolSetWidthHeight AndAlso w_dblValue > objF.Height \ 2 Then objF.Height = w_dblValue
                                        Case "FORM_TOP:"
                                            If bolSetYZero Then
                                                objF.Top = 0
                                            ElseIf bolSetTopLeft Then
                                                ' A negative Top is clamped to 0 so the title bar
                                                ' cannot start above the screen.
                                                If w_dblValue < 0 Then w_dblValue = 0
                                                objF.Top = w_dblValue
                                            End If
                                        Case "FORM_LEFT:"
                                            If bolSetXZero Then
                                                objF.Left = 0
                                            ElseIf bolSetTopLeft Then
                                                If w_dblValue < 0 Then w_dblValue = 0
                                                ' A Left at or beyond the total width falls back to
                                                ' the centred primary position; with 3840 total and
                                                ' an 800-wide form on a 1920 primary, 5000 becomes
                                                ' 560.
                                                If w_dblValue >= w_intWidthAll Then w_dblValue = (Screen.PrimaryScreen.WorkingArea.Width - objF.Width) / 2
                                                objF.Left = w_dblValue
                                            End If
                                    End Select
                                End If
                            End If
                        Loop Until w_strLine Is Nothing
                        w_objReader.Close()
                    Catch ex As Exception
                        ' The return value below still becomes ok; the problem is reported through
                        ' the message box at the end.
                        w_strErr = "ファイルからのデータ取得エラー"
                    Finally
                        ' Closing a reader that was already closed in the Try does not throw, so
                        ' the double Close is harmless.
                        If w_objReader IsNot Nothing Then w_objReader.Close()
                    End Try
                    w_ret = basComm.eRetCode.ok
                End If
            Else
                ' An existing file is deleted first; if it is still there, the method returns
                ' failed without writing or showing a message.
                If System.IO.File.Exists(w_strFile) Then
                    System.IO.File.Delete(w_strFile)
                    If System.IO.File.Exists(w_strFile) Then Return basComm.eRetCode.failed
                End If
                ' A minimized form is not written, so its minimized coordinates never replace the
                ' saved placement; the method still returns ok.
                If objF.WindowState <> FormWindowState.Minimized Then
                    Dim w_objWriter As New System.IO.StreamWriter(w_strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    Try
                        ' File layout: a dashed line, then WIDTH, HEITH, TOP and LEFT lines as
                        ' KEY:value, then a dashed line, in Shift-JIS like the reader expects.
                        w_objWriter.WriteLine("-------------------")
                        w_objWriter.Write("FORM_WIDTH:" & objF.Width.ToString() & vbCrLf)
                        w_objWriter.Write("FORM_HEITH:" & objF.Height.ToString() & vbCrLf)
                        w_objWriter.Write("FORM_TOP:" & objF.Top.ToString() & vbCrLf)
                        w_objWriter.Write("FORM_LEFT:" & objF.Left.ToString() & vbCrLf)
                        w_objWriter.WriteLine("-------------------")
                        w_objWriter.Close()
                    Catch ex As MissingMethodException
                        w_strErr = ex.Message
                    Catch ex As Exception
                        w_strErr = ex.Message
                    Finally
                        w_objWriter.Close()
                    End Try
                End If
                w_ret = basComm.eRetCode.ok
            End If
        Catch ex As Exception
        End Try
        ' Any collected error is shown as one critical message box, with a fixed heading line
        ' above the detail.
        If w_strErr <> "" Then
            w_strErr = "画面情報読み込み/保存に失敗しました." & vbCrLf & w_strErr
            MsgBox(w_strErr, MsgBoxStyle.Critical, "確認")
        End If
        Return w_ret
    End Function
    ''' <summary>
    ''' Loads or saves a ListBox as one item per line. StreamReader/StreamWriter use their default
    ''' UTF-8 encoding here, unlike the Shift-JIS form-settings file. Load clears the list even when
    ''' the file is missing, which returns ok with an empty list.
    ''' </summary>
    Public Function pGetSaveLstBox2File(ByVal bolGetSave As basComm.eGetSave, ByVal objListBox As Windows.Forms.ListBox, ByVal strFile As String) As basComm.eRetCode
        Dim w_intC As Integer = 0
        Dim w_strLine As String = ""
        If bolGetSave = basComm.eGetSave.eGet Then
            objListBox.Items.Clear()
            If System.IO.File.Exists(strFile) Then
                Dim w_objReader As New System.IO.StreamReader(strFile)
                Try
                    Do
                        w_strLine = w_objReader.ReadLine()
                        ' pAddListBoxItem runs with its defaults, so duplicate lines load once and
                        ' each added line is briefly selected.
                        If w_strLine <> "" Then pAddListBoxItem(w_strLine, objListBox)
                    Loop Until w_strLine Is Nothing
                    w_objReader.Close()
                Catch ex As Exception
                    ' Returning inside Try still runs the Finally, so the reader is closed.
                    Return basComm.eRetCode.failed
                Finally
                    w_objReader.Close()
                End Try
            End If
            ' After loading, the first item is selected regardless of the selections made while
            ' adding.
            If objListBox.Items.Count > 0 Then objListBox.SelectedIndex = 0
        Else
            Dim w_objWriter As System.IO.StreamWriter
            If System.IO.File.Exists(strFile) Then
                Try
                    System.IO.File.Delete(strFile)
                Catch ex As Exception
                End Try
                ' If the old file could not be deleted, nothing is written and failed is returned.
                If System.IO.File.Exists(strFile) Then Return basComm.eRetCode.failed
            End If
            w_objWriter = New System.IO.StreamWriter(strFile)
            Try
                For w_intC = 0 To objListBox.Items.Count - 1
                    ' Items are written through ToString, so non-string items reload as plain
                    ' strings.
                    w_objWriter.WriteLine(objListBox.Items(w_intC).ToString())
                Next
                w_objWriter.Close()
            Catch ex As Exception
                Return basComm.eRetCode.failed
            Finally
                w_objWriter.Close()
            End Try
        End If
        Return basComm.eRetCode.ok
    End Function
#Region "自動起動関連"
    ''' <summary>
    ''' Returns ok only when the current user's Run key holds a non-empty value named after
    ''' Application.ProductName; any exception while reading also yields failed.
    ''' </summary>
    Public Function pChkRegKey2AutoStart() As basComm.eRetCode
        Dim w_objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        Dim w_ret As basComm.eRetCode = basComm.eRetCode.ok
        Try
            If pIn2String(w_objKey.GetValue(Application.ProductName), False, "").Length = 0 Then w_ret = basComm.eRetCode.failed
        Catch ex As Exception
            w_ret = basComm.eRetCode.failed
        End Try
        w_objKey.Close()
        Return w_ret
    End Function
    ''' <summary>
    ''' Stores the executable's full path under ProductName in the Run key, replacing any existing
    ''' value. Errors show a critical message box and return failed.
    ''' </summary>
    Public Function pREGSet2AutoRun() As basComm.eRetCode
        Dim w_ret As basComm.eRetCode = basComm.eRetCode.ok
        Dim w_objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        Try
            Dim w_strPath As String = Application.ExecutablePath
            w_objKey.SetValue(Application.ProductName, w_strPath)
        Catch ex As Exception
            w_ret = basComm.eRetCode.failed
            MsgBox("レジスト登録エラーがありました." & vbCrLf & ex.Message & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        End Try
        w_objKey.Close()
        Return w_ret
    End Function
    ''' <summary>
    ''' DeleteValue throws when the value is absent, so removing a registration that does not exist
    ''' returns failed and shows the message box.
    ''' </summary>
    Public Function pREGDel2AutoRun() As basComm.eRetCode
        Dim w_ret As basComm.eRetCode = basComm.eRetCode.ok
        Dim w_objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        Try
            w_objKey.DeleteValue(Application.ProductName)
        Catch ex As Exception
            w_ret = basComm.eRetCode.failed
            MsgBox("レジスト解除エラーがありました." & vbCrLf & ex.Message & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        End Try
        w_objKey.Close()
        Return w_ret
    End Function
#End Region
    ''' <summary>
    ''' Primary-screen working-area width, or 0 if reading it throws.
    ''' </summary>
    Public Function pGetScreenWidth() As Integer
        Try
            pGetScreenWidth = Screen.PrimaryScreen.WorkingArea.Width
        Catch ex As Exception
            pGetScreenWidth = 0
        End Try
    End Function
    ''' <summary>
    ''' Primary-screen working-area height, or 0 if reading it throws.
    ''' </summary>
    Public Function pGetScreenHeight() As Integer
        Try
            pGetScreenHeight = Screen.PrimaryScreen.WorkingArea.Height
        Catch ex As Exception
            pGetScreenHeight = 0
        End Try
    End Function
    ''' <summary>
    ''' Clears only direct children whose runtime type name is exactly "TextBox"; text boxes inside
    ''' panels or group boxes, and subclasses, are left as they are.
    ''' </summary>
    Public Sub pFormClearControlText(ByVal objF As Windows.Forms.Form)
        Dim w_objC As Windows.Forms.Control = Nothing
        Try
            For Each w_objC In objF.Controls
                Dim w_strName As String = w_objC.GetType().Name
                If w_strName = "TextBox" Then w_objC.Text = ""
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Computes a position from the cursor, stores it in mlngX/mlngY for the hook procedure, then
    ''' shows an ordinary MsgBox and returns its result. Coordinates are multiplied by 15, offset,
    ''' clamped at 0 and divided by 15; values round when assigned to Long. Cursor (1000,500) on a
    ''' 1920x1080 screen: X 15000 - 3735 = 11265, /15 = 751; Y 7500 - 1768.5 rounds to 5732, /15 =
    ''' 382.
    ''' </summary>
    Public Function pMsgBoxXy(ByVal strMsg As String, ByVal intBt As Integer, ByVal strTitle As String) As Integer
        Dim w_pos As pinfPOINTAPI
        Dim w_lngX As Long = 0
        Dim w_lngY As Long = 0
        GetCursorPos(w_pos)
        w_lngX = w_pos.x * 15
        w_lngY = w_pos.y * 15
        If w_lngX > Screen.PrimaryScreen.Bounds.Width / 2 Then
            If w_lngX + 1867.5 > Screen.PrimaryScreen.Bounds.Width Then
                mlngX = w_lngX - 3735
            Else
                mlngX = w_lngX - 1867.5
            End If
        Else
            mlngX = w_lngX - 1867.5
        End If
        If mlngX < 0 Then mlngX = 0
        If w_lngY > Screen.PrimaryScreen.Bounds.Height / 2 Then
            If w_lngY + 1375.5 > Screen.PrimaryScreen.Bounds.Height Then
                mlngY = w_lngY - 1768.5
            Else
                mlngY = w_lngY - 1375.5
            End If
        Else
            mlngY = w_lngY - 1768.5
        End If
        If mlngY < 0 Then mlngY = 0
        mlngX = mlngX / 15
        mlngY = mlngY / 15
        pMsgBoxXy = MsgBox(strMsg, intBt, strTitle)
    End Function
    ''' <summary>
    ''' Acts only when nCode is 5: it moves the window whose handle arrives in wParam to
    ''' mlngX/mlngY, then removes the hook so it fires once. It always returns 0.
    ''' </summary>
    Private Function MsgboxAtXyEq00CBTHookProc(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        If nCode = 5 Then
            SetWindowPos(wParam, 0, mlngX, mlngY, 0, 0, 5)
            UnhookWindowsHookEx(mlngHandleToHookProc)
        End If
        MsgboxAtXyEq00CBTHookProc = 0
    End Function
    ''' <summary>
    ''' Replaces the combo's items with every installed font family name, in the collection's order.
    ''' </summary>
    Public Sub pSetFontName2CombBox(ByVal objCmb As Windows.Forms.ComboBox)
        Dim w_objFonts As New System.Drawing.Text.InstalledFontCollection()
        Dim w_families As FontFamily() = w_objFonts.Families
        objCmb.Items.Clear()
        For Each w_family As FontFamily In w_families
            objCmb.Items.Add(w_family.Name)
        Next
    End Sub
    ''' <summary>
    ''' Centres the label horizontally and puts its centre at 1/intNum of the form's outer height; a
    ''' negative intNum falls back to 3. A 600-high form with a 30-high label and intNum 3 gives Top
    ''' 600 / 3 - 15 = 185. An empty strMsg keeps the label's current text. The wait cursor follows
    ''' bolVisible, and DoEvents lets the label paint before long work starts.
    ''' </summary>
    Public Sub pShowMessageLabel(ByVal objF As Windows.Forms.Form, ByVal objlbl As Windows.Forms.Label, ByVal bolVisible As Boolean, Optional ByVal strMsg As String = "", Optional ByVal intNum As Integer = 3)
        If bolVisible Then
            If intNum < 0 Then intNum = 3
            objlbl.Left = objF.Width / 2 - objlbl.Width / 2
            objlbl.Top = objF.Height / intNum - objlbl.Height / 2
            objlbl.BringToFront()
            If strMsg <> "" Then objlbl.Text = strMsg
        End If
        pMouseCursorWait(bolVisible)
        objlbl.Visible = bolVisible
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Centres the button under the label at label Top + 1.5 × label height, so the label must
    ''' already be positioned, for example by pShowMessageLabel; a label at 185 with height 30 puts
    ''' the button at 230.
    ''' </summary>
    Public Sub pShowSoptBotton(ByVal objF As Windows.Forms.Form, ByVal objCmd As Windows.Forms.Button, ByVal objLbl As Windows.Forms.Label, ByVal bolVisible As Boolean)
        If bolVisible Then
            objCmd.Left = objF.Width / 2 - objCmd.Width / 2
            objCmd.Top = objLbl.Top + objLbl.Height + objLbl.Height / 2
            objCmd.Enabled = True
            objCmd.BringToFront()
        End If
        objCmd.Visible = bolVisible
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Sets both the current cursor and the application-wide wait cursor; DoEvents makes the change
    ''' show before the caller blocks.
    ''' </summary>
    Public Sub pMouseCursorWait(ByVal bolTrue As Boolean)
        If bolTrue Then
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Application.UseWaitCursor = True
        Else
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Application.UseWaitCursor = False
        End If
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Sends WM_SETREDRAW with wParam 0 through the control's default window procedure, which stops
    ''' painting until pControlRedrawOn is called. It does nothing before the handle exists, and
    ''' exceptions are swallowed.
    ''' </summary>
    Public Sub pControlRedrawOff(ByVal objCnt As Windows.Forms.Control)
        Try
            If objCnt.IsHandleCreated Then
                Dim w_msg As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(objCnt.Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)
                NativeWindow.FromHandle(objCnt.Handle).DefWndProc(w_msg)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Sub pControlRedrawOn(ByVal objCnt As Windows.Forms.Control)
        Try
            If objCnt.IsHandleCreated Then
                ' Paints missed while redraw was off are lost, so the control is invalidated and
                ' refreshed right after redraw is turned back on.
                Dim w_msg As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(objCnt.Handle, WM_SETREDRAW, New IntPtr(1), IntPtr.Zero)
                NativeWindow.FromHandle(objCnt.Handle).DefWndProc(w_msg)
                objCnt.Invalidate()
                objCnt.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' True turns on automatic sizing of columns, rows and headers; False switches them all back to
    ''' manual, user-resizable sizing.
    ''' </summary>
    Public Sub pDataGridViewAutoFit(ByVal objGrid As Windows.Forms.DataGridView, ByVal bolFit As Boolean)
        If bolFit Then
            objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.ColumnHeader
            objGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
            objGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToFirstHeader
            objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Else
            objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            objGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            objGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
            objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        End If
    End Sub
    ''' <summary>
    ''' Starts strFileName through the shell with the runas verb, which needs UseShellExecute True.
    ''' A missing file throws FileNotFoundException before anything starts. A Win32Exception, such
    ''' as the user declining the elevation prompt, returns False. With bolWaitExit the calling
    ''' thread blocks until the process exits.
    ''' </summary>
    Public Function pExecuteElevated(ByVal strFileName As String, ByVal strArguments As String, ByVal strParentForm As Windows.Forms.Form, ByVal bolWaitExit As Boolean) As Boolean
        If Not System.IO.File.Exists(strFileName) Then
            Throw New System.IO.FileNotFoundException()
        End If
        Dim w_psi As New System.Diagnostics.ProcessStartInfo()
        w_psi.UseShellExecute = True
        w_psi.FileName = strFileName
        w_psi.Verb = "runas"
        w_psi.Arguments = strArguments
        If strParentForm IsNot Nothing Then
            ' With a parent form, start errors appear in a system dialog owned by that form.
            w_psi.ErrorDialog = True
            w_psi.ErrorDialogParentHandle = strParentForm.Handle
        End If
        Try
            Dim w_proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(w_psi)
            If bolWaitExit Then w_proc.WaitForExit()
        Catch ex As System.ComponentModel.Win32Exception
            Return False
        End Try
        Return True
    End Function
End Module
