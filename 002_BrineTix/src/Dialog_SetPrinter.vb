''' <summary>
''' 伝票の型1つ・印刷パターン1つのプリンター設定（プリンター、1伝票ずつ印刷、プレビュー）。
''' 呼出し側が渡した一覧の PatternNo の項目を、OK で新しい設定に置き換える。
''' </summary>
Public Class Dialog_SetPrinter
    Inherits Dialog_PrintInfoBase

    ''' <summary>
    ''' DropDownList allows only names from the printer list to be chosen.
    ''' </summary>
    Private ReadOnly Cmb_Printer As New ComboBox With {.Location = New Point(100, 12), .Width = 260, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly Chk_PrintUnitOneData As New CheckBox With {.Text = "伝票を1枚ずつ印刷する", .Location = New Point(100, 44), .AutoSize = True}
    Private ReadOnly Chk_Preview As New CheckBox With {.Text = "印刷の前にプレビューを表示する", .Location = New Point(100, 70), .AutoSize = True}

    Public Sub New()
        MyBase.New(New Size(380, 140))
        Controls.AddRange(New Control() {New Label With {.Text = "プリンター", .Location = New Point(12, 15), .AutoSize = True}, Cmb_Printer, Chk_PrintUnitOneData, Chk_Preview})
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Text = "プリンターの設定：" & DenpyouName & " " & (PatternNo + 1)
        ' The printer names are added on every load.
        Cmb_Printer.Items.AddRange(NSDDenpyouPrint.GetPrinterNames().ToArray)
        With PrintSettingInfoList(PatternNo)
            ' IndexOf gives -1 when the saved printer is not in the list. Math.Max then selects
            ' the first printer.
            Cmb_Printer.SelectedIndex = Math.Max(0, Cmb_Printer.Items.IndexOf(.Str_PrinterName))
            Chk_PrintUnitOneData.Checked = .Bln_PrintUnitOneData
            Chk_Preview.Checked = .Bln_Preview
        End With
    End Sub

    Protected Overrides Sub SaveInfo()
        ' A clone keeps any fields this form does not show. The list entry is replaced only here,
        ' on OK.
        Dim ClsSetting As CYRIBEXPrinterInfo.SettingInfo = PrintSettingInfoList(PatternNo).Clone
        ' The printer is stored by its name as shown in the combo.
        ClsSetting.Str_PrinterName = CStr(Cmb_Printer.SelectedItem)
        ClsSetting.Bln_PrintUnitOneData = Chk_PrintUnitOneData.Checked
        ClsSetting.Bln_Preview = Chk_Preview.Checked
        PrintSettingInfoList(PatternNo) = ClsSetting
    End Sub

End Class

''' <summary>印刷レイアウトとプリンター設定のダイアログが受け取るもの（OK で SaveInfo が一覧を書き換える）</summary>
Public MustInherit Class Dialog_PrintInfoBase
    Inherits Form

    ''' <summary>
    ''' The caller sets these properties before ShowDialog. The subclasses read them in OnLoad and
    ''' SaveInfo.
    ''' </summary>
    Public Property DenpyouKind As NSD_DenpyoDataInfo.NSD_DENPYOU_KIND
    Public Property DenpyouExclusiveNo As Integer
    Public Property PatternNo As Integer
    Public Property DenpyouName As String
    Public Property RunInfo As CYRIBEXPrinterInfo.RunInfo
    Public Property PrintSettingInfoList As CYRIBEXPrinterInfo.SettingInfo()
    Public Property PrintLayOutInfoList As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo()
    Public Property InitPrintLayOutInfo As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo
    Public Property Event_P_PrintPreviewShow As Integer

    Protected Sub New(ByVal ClsVal_Size As Size)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = ClsVal_Size
        ' The buttons are placed from the client size. For 380 x 140, OK sits at (206, 106) and
        ' Cancel at (290, 106).
        Dim Btn_OK As New Button With {.Text = "OK", .Location = New Point(ClsVal_Size.Width - 174, ClsVal_Size.Height - 34)}
        Dim Btn_Cancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(ClsVal_Size.Width - 90, ClsVal_Size.Height - 34)}
        ' OK has no DialogResult of its own. SaveInfo runs first, then setting OK closes the
        ' dialog, so the lists change only on OK.
        AddHandler Btn_OK.Click, Sub()
                                     SaveInfo()
                                     DialogResult = DialogResult.OK
                                 End Sub
        Controls.AddRange(New Control() {Btn_OK, Btn_Cancel})
        AcceptButton = Btn_OK
        CancelButton = Btn_Cancel
    End Sub

    ''' <summary>
    ''' Each subclass writes its controls back into the list entry at PatternNo.
    ''' </summary>
    Protected MustOverride Sub SaveInfo()

End Class
