' Implements a modal dialog that edits the settings of one data item held in an ItemInfo_ADDSTYLE
' object: a prefix to add, which column or start position to read, zero suppression, how many
' digits to take and a conversion. The caller sets ItemInfo, FileStyle and Title before showing
' it. On load SetCtrl(True) fills the four combo boxes and the numeric fields from ItemInfo. On
' OK, SetCtrl(False) writes the control values back into that same object. Cancel closes without
' writing, so the caller's object is left as it was.
Option Strict Off
Option Explicit On


Imports CYRIBEXMainProc.CYRIBEXMain
Imports CYRIBEXMainProc.CYRIBEXMain.CYRIBEXMainDlg
Imports CYRIBEXClass
Imports CYRIBEX_DenpyoDataInfo

Public Class Dialog_AddItemProperty
    ''' <summary>
    ''' Event entry for OK; the real work is in OK_Button_Click_Sub so it can also be called
    ''' directly.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Call OK_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the control values into ItemInfo and then closes with OK. SetCtrl catches its own
    ''' exceptions, so if saving fails partway the dialog still returns OK, with ItemInfo only
    ''' partly updated.
    ''' </summary>
    Private Sub OK_Button_Click_Sub()
        Try

            ' False selects the save direction of SetCtrl, which copies controls into
            ' Cls_ItemInfo. It must run before Close while the controls still hold the user's
            ' input.
            Call SetCtrl(False)

            ' Setting DialogResult before Close is what makes ShowDialog return OK to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Call Cancel_Button_Click_Sub()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' SetCtrl(False) is not called here, so nothing typed in the dialog reaches ItemInfo.
    ''' </summary>
    Private Sub Cancel_Button_Click_Sub()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Chooses the layout branch in SetCtrl. Style_CSV, the default, uses a column number and hides
    ''' the digit and decimal fields. Style_Recode uses a start position and shows them. Any other
    ''' value matches neither Select Case branch, so the position and digit fields are neither
    ''' filled nor saved.
    ''' </summary>
    Private IntCls_FileStyle As NSD_D_DDI_ITEM_DATA_FILE_STYLE = NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
    Public Property FileStyle() As NSD_D_DDI_ITEM_DATA_FILE_STYLE
        Get
            Return IntCls_FileStyle
        End Get
        Set(value As NSD_D_DDI_ITEM_DATA_FILE_STYLE)
            IntCls_FileStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Copied into the window caption on Load, so it must be set before the dialog is shown; later
    ''' changes are not reflected.
    ''' </summary>
    Private StrCls_Title As String = Nothing
    Public Property Title() As String
        Get
            Return StrCls_Title
        End Get
        Set(value As String)
            StrCls_Title = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the dialog is shown. With Nothing, SetCtrl fails on the first member
    ''' access, the exception is caught, and the controls stay unfilled. The dialog edits this
    ''' object in place rather than a copy.
    ''' </summary>
    Private Cls_ItemInfo As ItemInfo_ADDSTYLE = Nothing
    Public Property ItemInfo() As ItemInfo_ADDSTYLE
        Get
            Return Cls_ItemInfo
        End Get
        Set(value As ItemInfo_ADDSTYLE)
            Cls_ItemInfo = value
        End Set
    End Property


    Private IntCls_EditStyle As NSD_EDIT_STYLE = NSD_EDIT_STYLE.Style_Edit
    Public Property EditStyle() As NSD_EDIT_STYLE
        Get
            Return IntCls_EditStyle
        End Get
        Set(value As NSD_EDIT_STYLE)
            IntCls_EditStyle = value

        End Set
    End Property

    ''' <summary>
    ''' Runs once when the form first loads. The caption is set first, then all controls are built
    ''' and filled from ItemInfo.
    ''' </summary>
    Private Sub Dialog_AddItemProperty_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            Me.Text = StrCls_Title

            Call SetCtrl(True)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' BlnVal_Set = True fills the controls from Cls_ItemInfo (used by Load). False reads the
    ''' controls back into Cls_ItemInfo (used by OK). Both directions depend on the fixed item order
    ''' built in the True branch, and both read the global CSV column display style, which must be
    ''' the same at load and save for the column text to round-trip.
    ''' </summary>
    Private Sub SetCtrl(BlnVal_Set As Boolean)
        Dim Int_Loop As Integer
        Dim Int_Set As Integer
        Try
            ' Save direction. Each combo value is turned back into its enum through GetDataValue,
            ' the counterpart of the NSD_CommonItemDataInfo(text, value) items added in the load
            ' branch.
            If BlnVal_Set = False = True Then
                Using Work As New NSD_CommonItemData
                    Cls_ItemInfo.AddDataStyle = CType(Work.GetDataValue(Cmb_BeforeDataStyle), NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE)
                    ' NumericUpDown.Value is Decimal; with Option Strict Off it is converted
                    ' implicitly to the property's type.
                    Cls_ItemInfo.AddDataStyleCount = NUD_BeforeDataCount.Value
                    Cls_ItemInfo.AddDataString = Txt_SelectString.Text

                    ' DataStateNo is stored zero-based but shown one-based, so each branch
                    ' subtracts one after parsing.
                    Select Case IntCls_FileStyle
                        Case NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                            ' The global client setting decides whether the user typed a column
                            ' number or a spreadsheet-style letter column. The same setting chose
                            ' the display format on load.
                            Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle
                                Case NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number
                                    Cls_ItemInfo.DataStateNo = ConvertInt32(Txt_DataState1.Text)
                                Case NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet
                                    Using excel As New CYRIBEXExcel
                                        Cls_ItemInfo.DataStateNo = excel.ConvertAlphabetToNumber(Txt_DataState1.Text)
                                    End Using
                            End Select
                            ' Converts the one-based entry to zero-based. Example: the user enters
                            ' column 3, so 3 is parsed and 2 is stored. A parsed value of 0 or
                            ' below is stored unchanged, not pushed to -1.
                            If Cls_ItemInfo.DataStateNo > 0 Then
                                Cls_ItemInfo.DataStateNo -= 1
                            End If

                            ' In CSV mode the digit and decimal fields are hidden, so their values
                            ' are reset to 0 rather than taken from the hidden controls.
                            Cls_ItemInfo.DataKetaSuu = 0
                            Cls_ItemInfo.DecimalSuu = 0
                        Case NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode
                            ' Record mode always takes a numeric start position, whatever the
                            ' column display style. Example: a start position of 10 is stored as
                            ' 9.
                            Cls_ItemInfo.DataStateNo = ConvertInt32(Txt_DataState1.Text)
                            If Cls_ItemInfo.DataStateNo > 0 Then
                                Cls_ItemInfo.DataStateNo -= 1
                            End If
                            ' Only in record mode are the digit count and decimal count read from
                            ' the visible NumericUpDown controls.
                            Cls_ItemInfo.DataKetaSuu = CInt(NUD_KetaSuu.Value)
                            Cls_ItemInfo.DecimalSuu = CInt(NUD_Decimal.Value)
                    End Select

                    ' These four settings are saved the same way in both file styles.
                    Cls_ItemInfo.ZeroStyle = CType(Work.GetDataValue(Cmb_ZeroStyle), NSD_D_DDI_ITEM_ZERO_STYLE)
                    Cls_ItemInfo.GetNoStyle = CType(Work.GetDataValue(Cmb_GetNoStyle), NSD_D_DDI_ITEM_GET_NO_STYLE)
                    Cls_ItemInfo.GetNo = CInt(NUD_GetNo.Value)
                    Cls_ItemInfo.GetDataStyle = CType(Work.GetDataValue(Cmb_GetDataStyle), NSD_D_DDI_ITEM_GET_DATA_STYLE)

                End Using
            ElseIf BlnVal_Set = True = True Then

                ' Rebuilds the prefix list from scratch on each load.
                ' Cmb_BeforeDataStyle_SelectedIndexChanged_Sub depends on this exact order: index
                ' 0 is Style_BeforeAdd_No and index 22 is Style_BeforeAdd_SelectString.
                With Cmb_BeforeDataStyle
                    .Items.Clear()

                    ' Int_Set starts at 0, so if the stored AddDataStyle matches none of the
                    ' entries, the first entry is selected.
                    Int_Set = 0
                    Int_Loop = 0

                    Dim Int_Add As Integer
                    Dim Int_GetNo As NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE
                    Dim Str_Add As String
                    ' Int_Loop walks cases 0 to 22, adding one entry per case, 23 entries in all.
                    ' The first index with no case reaches Case Else and ends the loop, so a new
                    ' entry needs a new consecutive case number.
                    Do
                        Str_Add = Nothing
                        Select Case Int_Loop
                            Case 0
                                Str_Add = "追加文字なし"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_No
                            Case 1
                                Str_Add = "スペース(' ')"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Space
                            Case 2
                                Str_Add = "マイナス(-)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Minus
                            Case 3
                                Str_Add = "プラス(+)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Plus
                            Case 4
                                Str_Add = "アスタリスク(*)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Asterisk
                            Case 5
                                Str_Add = "スラッシュ(/)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Slash
                            Case 6
                                Str_Add = "中点(･)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_CenterDot
                            Case 7
                                Str_Add = "アンダーバー(_)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_UnderBar
                            Case 8
                                Str_Add = "イコール(=)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Equal
                            Case 9
                                Str_Add = "コロン(:)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Koron
                            Case 10
                                Str_Add = "セミコロン(;)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_SemiKoron
                            Case 11
                                Str_Add = "ピリオド(.)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Dot
                            Case 12
                                Str_Add = "カンマ(,)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Kanma
                            Case 13
                                Str_Add = "アンド(&)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_And
                            Case 14
                                Str_Add = "ドルマーク($)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Dollar
                            Case 15
                                Str_Add = "円マーク(\)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_En
                            Case 16
                                Str_Add = "パーセント(%)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Pasent
                            Case 17
                                Str_Add = "アットマーク(@)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Atto
                            Case 18
                                Str_Add = "はてな(?)"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Question
                            Case 19
                                Str_Add = "シングルコーテーション(')"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_SingleQuotation
                            Case 20
                                Str_Add = "ダブルコーテーション("")"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_DubleQuotation
                            Case 21
                                Str_Add = "改行"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_CrLf
                            Case 22
                                Str_Add = "指定文字列"
                                Int_GetNo = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_SelectString
                            Case Else
                                Exit Do
                        End Select
                        ' Each item carries its display text and its enum value. Items.Add returns
                        ' the index the item received, which is what SelectedIndex needs.
                        Int_Add = .Items.Add(New NSD_CommonItemDataInfo(Str_Add, Int_GetNo))

                        ' Remembers the index of the entry whose value equals the stored setting.
                        ' If two entries had the same value, the later one's index would win.
                        If Cls_ItemInfo.AddDataStyle = Int_GetNo Then
                            Int_Set = Int_Add
                        End If

                        Int_Loop += 1
                    Loop

                    ' After Items.Clear the index is -1, so this assignment also raises
                    ' SelectedIndexChanged.
                    .SelectedIndex = Int_Set

                End With

                ' Assigning a NumericUpDown value outside its Minimum to Maximum range throws. The
                ' outer Catch would then stop filling every control after this one.
                NUD_BeforeDataCount.Value = Cls_ItemInfo.AddDataStyleCount
                Txt_SelectString.Text = Cls_ItemInfo.AddDataString

                ' Blnif controls whether the digit and decimal fields are shown. CSV hides them
                ' and record mode shows them.
                Dim Blnif As Boolean = True
                Select Case IntCls_FileStyle
                    Case NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
                        Blnif = False
                        Lbl_DataState1.Text = "列番号(&N)："

                        ' Shows the stored zero-based column as one-based, either as a
                        ' right-aligned number or, in alphabet style, as a left-aligned letter
                        ' column text. Example: a stored 2 is displayed as 3.
                        Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle
                            Case NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number
                                With Txt_DataState1
                                    .TextAlign = HorizontalAlignment.Right
                                    .Text = CStr(Cls_ItemInfo.DataStateNo + 1)
                                End With
                            Case NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet
                                Using excel As New CYRIBEXExcel
                                    With Txt_DataState1
                                        .TextAlign = HorizontalAlignment.Left
                                        ' AlphabetNumber receives the one-based column number; its
                                        ' second argument is passed as 1.
                                        .Text = excel.AlphabetNumber(Cls_ItemInfo.DataStateNo + 1, 1)
                                    End With
                                End Using
                        End Select
                    Case NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode
                        Blnif = True
                        Lbl_DataState1.Text = "開始位置(&N)："
                        ' Record mode always shows the start position as a one-based number, so a
                        ' stored 9 appears as 10.
                        Txt_DataState1.Text = CStr(Cls_ItemInfo.DataStateNo + 1)
                        NUD_KetaSuu.Value = Cls_ItemInfo.DataKetaSuu
                        NUD_Decimal.Value = Cls_ItemInfo.DecimalSuu

                End Select

                ' Both Enabled and Visible follow the file style, so in CSV mode these fields can
                ' be neither seen nor edited.
                With Lbl_KetaSuu
                    .Enabled = Blnif
                    .Visible = Blnif
                End With
                With NUD_KetaSuu
                    .Enabled = Blnif
                    .Visible = Blnif
                    ' Sets the value again after the record-mode branch, so the stored digit count
                    ' is loaded in both file styles even when the field is hidden.
                    .Value = Cls_ItemInfo.DataKetaSuu
                End With
                With Lbl_Decimal
                    .Enabled = Blnif
                    .Visible = Blnif
                End With
                With NUD_Decimal
                    .Enabled = Blnif
                    .Visible = Blnif
                    .Value = Cls_ItemInfo.DecimalSuu
                End With

                ' Zero-suppression list: five entries in fixed order, with the stored ZeroStyle
                ' selected, or the first entry when nothing matches.
                With Cmb_ZeroStyle
                    .Items.Clear()
                    Int_Set = 0
                    Int_Loop = 0

                    Dim Int_Add As Integer
                    Dim Int_GetNo As NSD_D_DDI_ITEM_ZERO_STYLE
                    Dim Str_Add As String
                    Do
                        Str_Add = Nothing
                        Select Case Int_Loop
                            Case 0

                                Str_Add = "ゼロサプレスなし"
                                Int_GetNo = NSD_D_DDI_ITEM_ZERO_STYLE.Style_NoChange
                            Case 1

                                Str_Add = "ゼロサプレスあり"
                                Int_GetNo = NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress
                            Case 2

                                Str_Add = "ゼロサプレスあり(全てゼロはデータなし)"
                                Int_GetNo = NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress2
                            Case 3

                                Str_Add = "ゼロサプレスあり(スペースで変換)"
                                Int_GetNo = NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppressSpace
                            Case 4

                                Str_Add = "ゼロサプレスなし(全てゼロはデータなし)"
                                Int_GetNo = NSD_D_DDI_ITEM_ZERO_STYLE.Style_AllZeroDataNothing


                            Case Else
                                Exit Do
                        End Select
                        Int_Add = .Items.Add(New NSD_CommonItemDataInfo(Str_Add, Int_GetNo))

                        ' Same matching rule as the prefix list. The index returned by Items.Add
                        ' for the matching value becomes the selection.
                        If Cls_ItemInfo.ZeroStyle = Int_GetNo Then
                            Int_Set = Int_Add
                        End If
                        Int_Loop += 1
                    Loop
                    .SelectedIndex = Int_Set
                End With
                ' Digit-extraction list: six entries. Cmb_GetNoStyle_SelectedIndexChanged_Sub
                ' treats index 0 (Style_AllGet) as needing no digit count, so Style_AllGet must
                ' stay first.
                With Cmb_GetNoStyle
                    .Items.Clear()
                    Int_Set = 0
                    Int_Loop = 0

                    Dim Int_Add As Integer
                    Dim Int_GetNo As NSD_D_DDI_ITEM_GET_NO_STYLE
                    Dim Str_Add As String
                    Do
                        Str_Add = Nothing
                        Select Case Int_Loop
                            Case 0
                                Str_Add = "内容を全て取得"
                                Int_GetNo = NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AllGet

                            Case 1
                                Str_Add = "先頭から指定桁取得"
                                Int_GetNo = NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectNo

                            Case 2
                                Str_Add = "後方から指定桁取得"
                                Int_GetNo = NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AfterSelectNo

                            Case 3
                                Str_Add = "先頭から指定桁を除いた値を取得"
                                Int_GetNo = NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectCutNo

                            Case 4
                                Str_Add = "後方から指定桁を除いた値を取得"
                                Int_GetNo = NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AfterSelectCutNo

                            Case 5
                                Str_Add = "先頭から指定桁で改行追加"
                                Int_GetNo = NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectAddCrlf

                            Case Else
                                Exit Do
                        End Select
                        Int_Add = .Items.Add(New NSD_CommonItemDataInfo(Str_Add, Int_GetNo))

                        If Cls_ItemInfo.GetNoStyle = Int_GetNo Then
                            Int_Set = Int_Add
                        End If

                        Int_Loop += 1
                    Loop

                    .SelectedIndex = Int_Set

                End With
                ' The digit count is always filled, even when index 0 will disable its field.
                NUD_GetNo.Value = Cls_ItemInfo.GetNo
                ' Conversion list: fourteen entries. The stored GetDataStyle is selected, or the
                ' first entry (Style_NoChange) when nothing matches.
                With Cmb_GetDataStyle
                    .Items.Clear()
                    Int_Set = 0
                    Int_Loop = 0

                    Dim Int_Add As Integer
                    Dim Int_GetNo As NSD_D_DDI_ITEM_GET_DATA_STYLE
                    Dim Str_Add As String
                    Do
                        Str_Add = Nothing
                        Select Case Int_Loop
                            Case 0
                                Str_Add = "無変換取得"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_NoChange
                            Case 1
                                Str_Add = "年月日変換①(YYYY/MM/DD)"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD1
                            Case 2
                                Str_Add = "年月日変換②(YY/MM/DD)"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD2

                            Case 3
                                Str_Add = "月日変換(MM/DD)"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_MD

                            Case 4
                                Str_Add = "時刻変換①(HH:NN:SS)"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME1
                            Case 5
                                Str_Add = "時刻変換②(HH:NN)"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME2
                            Case 6
                                Str_Add = "時刻変換③(HH)"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME3
                            Case 7
                                Str_Add = "固定値を前に追加"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddBeforeFix1
                            Case 8
                                Str_Add = "固定値を後に追加"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddAfterFix1
                            Case 9
                                Str_Add = "固定値+スペース(1個)を前に追加"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddBeforeFix2
                            Case 10
                                Str_Add = "スペース(1個)+固定値を後に追加"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddAfterFix2
                            Case 11
                                Str_Add = "前方スペースを削除"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutBeforeSpace
                            Case 12
                                Str_Add = "後方スペースを削除"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutAfterSpace
                            Case 13
                                Str_Add = "前後スペースを削除"

                                Int_GetNo = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutSpace
                            Case Else
                                Exit Do
                        End Select
                        Int_Add = .Items.Add(New NSD_CommonItemDataInfo(Str_Add, Int_GetNo))

                        If Cls_ItemInfo.GetDataStyle = Int_GetNo Then
                            Int_Set = Int_Add
                        End If

                        Int_Loop += 1
                    Loop

                    .SelectedIndex = Int_Set

                End With

                ' Called explicitly after every list is filled so the enabled state of the
                ' dependent fields matches the final selections, whether or not the change events
                ' fired while the lists were being built.
                Call Cmb_GetNoStyle_SelectedIndexChanged_Sub()
                Call Cmb_BeforeDataStyle_SelectedIndexChanged_Sub()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cmb_GetNoStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_GetNoStyle.SelectedIndexChanged
        Try
            Call Cmb_GetNoStyle_SelectedIndexChanged_Sub()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Disables the digit-count label, sub-label and field when index 0 (take everything) is
    ''' selected. Any other index enables them. Example: index 1 enables NUD_GetNo.
    ''' </summary>
    Private Sub Cmb_GetNoStyle_SelectedIndexChanged_Sub()
        Try

            Dim Blnif As Boolean
            ' Relies on the position of the entry, not its enum value, so reordering the list in
            ' SetCtrl changes this rule.
            Blnif = Not (Cmb_GetNoStyle.SelectedIndex = 0)
            With Lbl_GetNo
                .Enabled = Blnif
            End With
            With Lbl_GetNoSub
                .Enabled = Blnif
            End With
            With NUD_GetNo
                .Enabled = Blnif
            End With

        Catch ex As Exception

        End Try
    End Sub


    Private Sub Cmb_BeforeDataStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_BeforeDataStyle.SelectedIndexChanged
        Try

            Call Cmb_BeforeDataStyle_SelectedIndexChanged_Sub()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Enables either the repeat count or the custom string field, depending on the prefix chosen
    ''' by list position.
    ''' </summary>
    Private Sub Cmb_BeforeDataStyle_SelectedIndexChanged_Sub()
        Try
            Dim Blnif, BlnifStr As Boolean

            Blnif = False
            BlnifStr = False
            Select Case Cmb_BeforeDataStyle.SelectedIndex
                ' Index 0 (no prefix) leaves both Blnif and BlnifStr False, so both the count and
                ' the string fields are disabled.
                Case 0

                ' Index 22 (Style_BeforeAdd_SelectString) enables only the string field, and the
                ' Case Else branch enables only the count for every single-character prefix.
                ' Example: index 2 enables the count and disables the string.
                Case 22
                    Blnif = False
                    BlnifStr = True
                Case Else
                    Blnif = True
                    BlnifStr = False
            End Select
            With Lbl_BeforeDataCount
                .Enabled = Blnif
            End With
            With NUD_BeforeDataCount
                .Enabled = Blnif
            End With
            With Lbl_SelectString
                .Enabled = BlnifStr
            End With
            With Txt_SelectString
                .Enabled = BlnifStr
            End With
        Catch ex As Exception

        End Try


    End Sub
End Class
