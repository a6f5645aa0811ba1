' Configures the custom text boxes and check boxes of a slip-entry form and draws two kinds of
' slip print page. Most helpers take the slip-kind control info ClsRef_DKind plus an index into
' its Cls_TextBox array, and each sets one group of behaviour on that box: base colours and
' status-bar output, per-item input rules, zip/address conversion, a calendar button, help-list
' links to master tables, or enabled function keys. The zip and address helpers only record target
' item indices in an array of ArrayLists. Set_AddChangeGetTextBox must run after them to turn
' those indices into real text-box links, and it releases the lists as it goes. Both PrintPage
' handlers follow one sequence: take the exclusive number, start the page through
' ClsPub_DenpyouPrint, copy controls into header and detail buffers, pass group info and read data
' to the print object, then end the page.
Option Explicit On
Imports System.Runtime.InteropServices
Imports NSDCtrl
Imports NSDG_Goods
Imports NSDC_Customer
Imports NSDD_Ctrl

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '入力支援ファイルのパス


    '電票排他制御の為の 電票MDIフォームに設定した番号を格納

    Private Sub InitControl_Yamato(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitControl_Sagawa(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitControl_Seinou(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitControl_Yubin(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Try

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Both parameters are ByRef, so the caller's own variable passed as ObjRef_Object is rebound
    ''' to the object passed as ObjRef_Ctrl.
    ''' </summary>
    Private Sub SetObjCtrol(ByRef ObjRef_Object As Object, ByRef ObjRef_Ctrl As Object)
        Try
            ObjRef_Object = Nothing
            ObjRef_Object = ObjRef_Ctrl

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Makes the text box at IntVal_SetIndex a zip-code field whose run button and lost-focus copy
    ''' an address into ClsVal_SetOtherTextBox. The button arrives as ClsVal_DateButton. The only
    ''' target recorded is IntVal_Index itself, in ClsRef_AddChangeGetTextBoxList(IntVal_Index); the
    ''' actual link is made later by Set_AddChangeGetTextBox. That list element must already be an
    ''' ArrayList, otherwise Add throws and is caught, and the settings written before it stay in
    ''' place.
    ''' </summary>
    Private Sub Set_ZipButton(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                ByVal IntVal_SetIndex As Integer, _
                                ByVal IntVal_Index As Integer, _
                                ByRef ClsRef_AddChangeGetTextBoxList() As ArrayList, _
                                ByVal ClsVal_TableCtrlIndexInfo As NSDSystemTableWrite.NSDTableItemIndexInfo, _
                                ByRef BlnRef_ButtonImageSkip As Boolean, _
                                ByVal ClsVal_DateButton As Button, _
                                ByVal ClsVal_SetOtherTextBox As TextBox)
        Try
            ' IntVal_SetIndex must lie inside Cls_TextBox; if it does not, the access throws
            ' before anything is set, and the Catch hides it.
            With ClsRef_DKind.Cls_TextBox(IntVal_SetIndex)
                '住所設定用のテキストボックスの設定
                .SetOtherTextBox = ClsVal_SetOtherTextBox
                .AddLabelCtrl(ClsVal_DateButton, True)
                .SetButton = ClsVal_DateButton
                '実行ボタンのスタイルの設定
                .RunButton = NSDCtrl.NSDTextBox.NSD_TEXT_BUTTON.RUN_CHANGE_ZIP_TO_ADDRESS
                '実行ボタンケールの表示
                .RunButtonHelpOnOff = False

                '他のテキストボックスの使用と未使用の設定
                .ChangeOtherTextString = True
                .ChangeOtherTextNotInputString = True
                '元となった郵便番号テキストボックスのフォーカスが外れた時にデータを住所へ
                .LostFocusDataChange = True
                'ボタン画像を表示しない設定を行う


                'IndexTextBoxへの値設定
                ClsRef_AddChangeGetTextBoxList(IntVal_Index).Add(IntVal_Index)

                ' Reported back so the caller can pass it as BlnVal_ButtonImageSkip to
                ' InitControl_OneTextBoxItem, which then leaves this button's background image
                ' alone.
                BlnRef_ButtonImageSkip = True

            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The reverse of Set_ZipButton: the address box at IntVal_SetIndex writes a zip code into
    ''' ClsVal_SetOtherTextBox, using STYLE_AddressToZipCode. It records several item indices rather
    ''' than one, so that Set_AddChangeGetTextBox can later link a whole run of address boxes.
    ''' </summary>
    Private Sub Set_AddressToZipCode(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                ByVal IntVal_SetIndex As Integer, _
                                ByVal IntVal_Index As Integer, _
                                ByRef ClsRef_AddChangeGetTextBoxList() As ArrayList, _
                                ByVal ClsVal_SetOtherTextBox As TextBox, _
                                ByVal IntVal_AddressTextBoxCount As Integer)
        Try
            With ClsRef_DKind.Cls_TextBox(IntVal_SetIndex)

                '住所設定用のテキストボックスの設定
                .SetOtherTextBox = ClsVal_SetOtherTextBox

                '他のテキストボックスの使用と未使用の設定
                .ChangeOtherTextString = True
                .ChangeOtherTextNotInputString = True
                '他のテキストボックスに設定する方式(住所から郵便番号)に変更
                .OtherTextChangeStyle = NSDCtrl.NSDTextBox.NSD_TEXT_CHANGE_OTHER_TEXT_STYLE.STYLE_AddressToZipCode
                '住所入力テキストボックス入力時に
                'AddChangeGetTextBoxにて設定している住所テキストボックスをクリアする

                'IndexTextBoxへの値設定
                For IntLoopCount As Integer = IntVal_Index - (IntVal_AddressTextBoxCount - 1) To IntVal_Index
                    ' Records the IntVal_AddressTextBoxCount item indices that end at
                    ' IntVal_Index. For example, index 12 with count 3 records 10, 11 and 12. A
                    ' count of 1 records only IntVal_Index, and a count of 0 or less makes the
                    ' range empty, so nothing is recorded.
                    ClsRef_AddChangeGetTextBoxList(IntVal_Index).Add(IntLoopCount)
                Next

                'テキストボックスのフォーカスが外れたときにデータを設定する
                'ON:設定する OFF:設定しない
                .LostFocusDataChange = True

            End With

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Attaches a calendar dialog to the date text box and its button.
    ''' </summary>
    Private Sub Set_DateButton(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                                    ByVal IntVal_SetIndex As Integer, _
                                                    ByVal ClsVal_DateButton As Button)
        Try
            With ClsRef_DKind.Cls_TextBox(IntVal_SetIndex)
                '日付ヘルプ表示ボタンの設定
                .SetButton = ClsVal_DateButton

                ' A new Dialog_Calender is created on every call, so each date box owns its own
                ' dialog instance.
                .SetDialogForm = New NSDCtrl.Dialog_Calender
                ' The dialog's Tag holds its Month_Calender control, reached through the cast to
                ' Dialog_Calender.
                .SetDialogForm.Tag = CType(.SetDialogForm, NSDCtrl.Dialog_Calender).Month_Calender
                '日付ヘルプ表示時に何も選択しないときテキストボックスの値
                'をクリアするモードにする
                .LostFocusDataChange = True
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Links the text box to the master table IntVal_TableNo for lookup through a help list. The
    ''' button image, help style and other-form object are written only when BlnVal_SetOverlap is
    ''' False. IntVal_ShiftTableNo is the table number handed to the other-form object, and it may
    ''' differ from the lookup table.
    ''' </summary>
    Private Sub Set_HelpList(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                            ByVal IntVal_SetIndex As Integer, _
                            ByVal IntVal_TableNo As NSDSystemTable.TableNo, _
                            ByVal IntVal_ShiftTableNo As NSDSystemTable.TableNo, _
                            ByVal ClsVal_ListButton As Button, _
                            ByVal ClsVal_WritePgButton As Button, _
                            ByVal BlnVal_LostFocusDataChange As Boolean, _
                            ByVal BlnVal_AutoSearch As Boolean, _
                           Optional ByVal IntVal_LinkSourceTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown, _
                           Optional ByVal BlnVal_SetOverlap As Boolean = False)
        Try
            With ClsRef_DKind.Cls_TextBox(IntVal_SetIndex)
                'ヘルプテキストボックスのフォーカスが外れた時にデータを元の媒体データ('名前')に反映 
                '0:反映しない (0以外:反映する)
                .LostFocusDataChange = BlnVal_LostFocusDataChange


                ' The table's position, stored with the table number in the link info created
                ' below.
                Dim IntLocal_TableNoIndex As Integer = ClsPub_SystemTableWrite.GetTableNoIndex(IntVal_TableNo, -1)
                'ボタンにイメージが設定されているかを調べ、されていないのであればイメージの設定を行う
                If (BlnVal_SetOverlap = False) AndAlso _
                    (ClsVal_WritePgButton IsNot Nothing) AndAlso _
                    (ClsVal_WritePgButton.Image Is Nothing) AndAlso _
                    (ClsPub_PgImage IsNot Nothing) AndAlso _
                    (ClsPub_PgImage.IMGList IsNot Nothing) AndAlso _
                    (ClsPub_PgImage.IMGList.Images.Count > 0) Then

                    ' Reached only when the button has no image yet and the shared image list
                    ' holds at least one image; the first image, index 0, is used.
                    ClsVal_WritePgButton.ImageList = ClsPub_PgImage.IMGList
                    ClsVal_WritePgButton.ImageIndex = 0

                End If

                '"テキストボックス"に"検索するマスタプログラムのリンク情報 '得意先・品名 他"を設定する
                .SetLinkInfoObject = New NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo(IntVal_TableNo, IntLocal_TableNoIndex)

                ' The link info object was created on the line above, so this cast always matches.
                CType(.SetLinkInfoObject, NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo).BlnCls_AutoSearch = BlnVal_AutoSearch


                ' With BlnVal_SetOverlap True, only LostFocusDataChange, the new link info and its
                ' AutoSearch flag are written. Help style, the other-form object and the button
                ' image keep their earlier values.
                If BlnVal_SetOverlap = False Then   '重複設定されているのであればスキップを行う
                    'ヘルプテキストボックスに"他FORMの入力では無く一覧からの入力を行う"設定
                    .HelpStyle = NSDCtrl.NSDTextBox.NSD_TEXT_HELP_STYLE.Style_HelpList

                    'ヘルプテキストボックスに"NSD_PG_OtherFormRunInfo"を設定する
                    '保存データに"入力テキストボックスのテーブルNo"を設定する
                    '印字制御マスタ作成ボタンへ"入力テーブルのテーブルNo"を設定する
                    .SetOtherFormObject = New NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo(IntVal_TableNo, ClsVal_WritePgButton)

                    ' The form-control table number is IntVal_ShiftTableNo, not the lookup table
                    ' IntVal_TableNo passed to the constructor.
                    CType(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo).Int_Form_CtrlTableNo = IntVal_ShiftTableNo
                End If

            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds a help label, NsdD_Head_Kashi1.Ctrl_Label_Help(IntVal_CtrlIndex), to a text box that
    ''' already has an NSD_PG_Text_LinkInfo. The label is bound to field 1 of Tbl_CustomerCommonInfo
    ''' and is also returned through ClsRef_HelpLabel. If SetLinkInfoObject is Nothing or of another
    ''' type, TryCast yields Nothing and the first member access throws. In that case the label is
    ''' still returned, but no link entry is added.
    ''' </summary>
    Private Sub Set_HelpList_CustomerHelp(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                            ByVal IntVal_SetIndex As Integer, _
                                            ByRef ClsRef_HelpLabel As Label, _
                                            ByVal IntVal_CtrlIndex As Integer)
        Try
            With ClsRef_DKind.Cls_TextBox(IntVal_SetIndex)
                'ヘルプテキストボックスに"他FORMの入力では無く一覧からの入力を行う"設定
                .HelpStyle = NSDCtrl.NSDTextBox.NSD_TEXT_HELP_STYLE.Style_HelpList

                '内容を表示するヘルプテキストボックスの実行ボタンのスタイルの設定
                .RunButtonHelpOnOff = True

                'テキストボックスのフォーカスが外れたときにデータを元の媒体データに反映する
                '内容を表示するヘルプテキストボックス
                .LostFocusDataChange = True

                'ヘルプ表示ラベルの設定
                ClsRef_HelpLabel = NsdD_Head_Kashi1.Ctrl_Label_Help(IntVal_CtrlIndex)
                'ヘルプラベルへの設定を行う
                With TryCast(.SetLinkInfoObject, NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo)
                    Dim Obj_LinkLavelInfo As New NSD_PG_CtrlInfo.NSD_PG_LINK_LABEL_INFO
                    With Obj_LinkLavelInfo

                        .Label = NsdD_Head_Kashi1.Ctrl_Label_Help(IntVal_CtrlIndex)

                        '反映先のテーブルを設定する
                        .LinkTableNo = NSDSystemTable.TableNo.Tbl_CustomerCommonInfo

                        Dim Cls_FieldInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

                        ' Field number 1 of the customer common table is looked up, and its
                        ' Str_InsideName becomes LinkFieldName.
                        ClsPub_SystemTableWrite.GetTableFieldName(.LinkTableNo, 1, Cls_FieldInfo)

                        .LinkFieldName = Cls_FieldInfo.Str_InsideName

                    End With

                    ' The list is created on first use, so repeated calls append label entries
                    ' instead of replacing them.
                    If .Cls_LinkLabelList Is Nothing Then
                        .Cls_LinkLabelList = New ArrayList
                    End If
                    .Cls_LinkLabelList.Add(Obj_LinkLavelInfo)

                End With
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the setting style into the box's link info. It does nothing when no link info has
    ''' been set, so it only takes effect after Set_HelpList.
    ''' </summary>
    Private Sub SetLinkSettingStyle(ByRef ClsRef_Text As NSDCtrl.NSDTextBox, ByVal IntVal_Style As NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo.NSD_PG_TEXT_LINK_SETTING_STYLE)
        Try
            If ClsRef_Text.SetLinkInfoObject IsNot Nothing Then
                CType(ClsRef_Text.SetLinkInfoObject, NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo).IntCls_SettingStyle = IntVal_Style
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Baseline applied to a text box: it allows all characters, selects all on focus, takes focus
    ''' and text colours from the system colour info, sets the status-bar labels, input size,
    ''' IndexNo, StyleNo, help key and IME kana file, and links back to the parent.
    ''' InitControl_OneTextBoxItem writes InputString again from item info, so whichever of the two
    ''' runs last decides the allowed characters.
    ''' </summary>
    Private Sub InitControl_OneTextBox(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                       ByVal IntVal_SetIndex As Integer, _
                                       ByVal IntVal_Index As Integer, _
                                       ByVal IntVal_DataStyle As Integer, _
                                       ByVal IntVal_TableNo As NSDSystemTable.TableNo)
        Try
            With ClsRef_DKind.Cls_TextBox(IntVal_SetIndex)

                '初期設定
                '入力文字の設定 
                '数字(Int_Num)、小数点(Int_Period)、英字小文字(Int_En)、
                '英字大文字(Int_EN_BIG)、記号(Int_Marks)、日本語(Int_JP) 
                .InputString = NSDCtrl.NSDTextBox.INPUT_STRING.ALL

                'コントロールがフォーカスを得た時に文字を全選択する 
                .GotFocusSelectedText = True

                'コントロールの背景色をフォーカスで設定されている色に変更を行う 
                .BackColorChange = True
                'コントロールのラベルの色をフォーカスで設定されている色に変更を行う 
                .LabelColorChange = True
                'フォーカスで設定されている色（表示色の設定）
                .GotFocusColor = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_InputTextBackColor
                .GotFocus_LabelColor = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor
                .TextBoxForColor = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TextForColor


                'ステータスバーに文字の説明する為のオブジェクトの設定を行う 
                .SetToolStripStatusLabel = ToolStripStatusLabel1
                .SetToolStripStatusLabel2 = ToolStripStatusLabel2

                '入力文字の幅の設定
                .InputTextChangeWidth = True
                .InputTextSize = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_InputTextSize
                '[NSDTextBox]画面上の位置
                .IndexNo = IntVal_Index

                .StyleNo = IntVal_DataStyle

                'ヘルプ一覧表示操作を行うキー
                .HelpOnKey = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList

                '入力支援ファイルのパスを設定
                .IME_KanaFilePath = StrCls_IME_KanaFilePath


                ' Back-reference from the text box to the slip-kind info that holds it.
                .ParentInfo = ClsRef_DKind
                Dim Obj_TextBoxGeneralStyleNo As New NSD_PG_TextBoxGeneralStyleNo
                Obj_TextBoxGeneralStyleNo.Int_TableNo = IntVal_TableNo

                ' Each box gets its own NSD_PG_TextBoxGeneralStyleNo carrying the table number.
                ' InitCtrol_TextBoxValue later resets its record number.
                .GeneralStyleNo = Obj_TextBoxGeneralStyleNo

            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Applies the settings of item ClsVal_TableItemInputInfo.Items(IntVal_Index) to the box:
    ''' status message, label text, allowed characters, IME mode, enabled and visible state (both
    ''' from Bln_InputPgVisible, so a hidden item is also disabled), read-only state, colours and
    ''' the button image.
    ''' </summary>
    Private Sub InitControl_OneTextBoxItem(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                         ByVal IntVal_SetIndex As Integer, _
                                         ByVal IntVal_Index As Integer, _
                                         ByVal ClsVal_TableItemInputInfo As NSDSystemTableWrite.NSDTableItemInputInfo, _
                                         ByVal BlnVal_ButtonImageSkip As Boolean)
        Try
            With ClsRef_DKind.Cls_TextBox(IntVal_SetIndex)

                '入力時にステータスバーに表示する内容を設定 
                .InputCustomMsg = ClsVal_TableItemInputInfo.Items(IntVal_Index).Str_Name
                ' ヘッダー・フッターの項目名ラベルも同じ項目名（明細の列見出しはそのまま）
                If .SetLabel IsNot Nothing Then
                    If TypeOf .SetLabel.Parent Is NSDD_Ctrl.NSDD_Ctrl Then
                        .SetLabel.Text = .InputCustomMsg
                        .SetLabel.Visible = ClsVal_TableItemInputInfo.Items(IntVal_Index).Bln_InputPgVisible
                    End If
                End If
                '入力可能な文字状態を設定
                '数字(Int_Num)、小数点(Int_Period)、英字小文字(Int_En)、
                '英字大文字(Int_EN_BIG)、記号(Int_Marks)、日本語(Int_JP) 
                .InputString = ClsVal_TableItemInputInfo.Items(IntVal_Index).Txt_InputString

                'コントロールにコンテキストを設定を行う 
                '"IME無効(Off)"、"IME有効(On)"、"ひらがな"、"カタカナ(全角)"、"カタカナ(半角)"、 
                '"英数字(全角)"、"英数字(半角)" 
                .SetTextBox.ImeMode = ClsVal_TableItemInputInfo.Items(IntVal_Index).Txt_IMEMode

                'ON:使用可能 OFF:使用不能 
                .SetTextBox.Enabled = ClsVal_TableItemInputInfo.Items(IntVal_Index).Bln_InputPgVisible

                'ON:表示 OFF:非表示 
                .SetTextBox.Visible = ClsVal_TableItemInputInfo.Items(IntVal_Index).Bln_InputPgVisible

                '読み込み専用を設定 
                .SetTextBox.ReadOnly = ClsVal_TableItemInputInfo.Items(IntVal_Index).Txt_ReadOnly
                '読み込み専用が設定されていれば
                If ClsVal_TableItemInputInfo.Items(IntVal_Index).Txt_ReadOnly = True Then
                    ' A read-only item also disables its helper button and the button held by the
                    ' other-form object from Set_HelpList, so neither can be pressed.
                    If .SetButton IsNot Nothing Then
                        .SetButton.Enabled = False
                    End If
                    If .SetOtherFormObject IsNot Nothing Then
                        If CType(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo).Cls_Button IsNot Nothing Then
                            CType(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo).Cls_Button.Enabled = False
                        End If
                    End If
                End If
                ' The background follows the ReadOnly value just set. RGB builds an OLE colour
                ' value and ColorTranslator.FromOle turns it into the light grey used for
                ' read-only boxes.
                If .SetTextBox.ReadOnly = True Then
                    .SetTextBox.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
                Else
                    .SetTextBox.BackColor = Color.White
                End If

                ' The lost-focus colour is white whether or not the box is read-only.
                .LostFocusColor = Color.White


                ' The suffix is added only to a non-empty name; for example, 得意先 becomes 得意先の表示。.
                ' The header label was set before this, so it shows the name without the suffix.
                If NSDIsNullOrEmpty(.InputCustomMsg) = False Then
                    .InputCustomMsg = .InputCustomMsg & "の表示。"
                End If

                ' Multiline boxes get a second status message explaining how to enter a line
                ' break.
                If .SetTextBox IsNot Nothing Then
                    If .SetTextBox.Multiline = True Then
                        '改行入力コメントを追加
                        .InputCustomMsg2 = " (改行入力:<Ctrl>+<Enter>)"
                    End If

                End If
                ' Each button receives its own clone of the drop-down image rather than a shared
                ' instance. The image is skipped when BlnVal_ButtonImageSkip is True, as reported
                ' by Set_ZipButton.
                If .SetButton IsNot Nothing Then
                    If Cls_DropDownComboButtonImage IsNot Nothing Then
                        If BlnVal_ButtonImageSkip = False Then
                            .SetButton.BackgroundImage = CType(Cls_DropDownComboButtonImage.Clone, Image)
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Baseline for a check box: it receives cursor-key events, changes colour on focus, draws a
    ''' focus border and sets the status-bar labels.
    ''' </summary>
    Private Sub InitControl_OneCheckBox(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                        ByVal IntVal_SetIndex As Integer, _
                        ByVal IntVal_Index As Integer, _
                        ByVal IntVal_DataStyle As Integer)
        Try
            With ClsRef_DKind.Cls_CheckBox(IntVal_SetIndex)

                'カーソルキーのイベントを取得する 
                .GetCursorKeyEvents = True

                'コントロールの背景色をフォーカスで設定されている色に変更を行う 
                .BackColorChange = True

                'コントロールのラベルの色をフォーカスで設定されている色に変更を行う 
                .LabelColorChange = True

                'フォーカスを得た場所で枠を書く 
                .PaintBorder = True


                'ステータスバーに文字の説明する為のオブジェクトの設定を行う 
                .SetToolStripStatusLabel = ToolStripStatusLabel1
                .SetToolStripStatusLabel2 = ToolStripStatusLabel2

            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Second pass after Set_ZipButton and Set_AddressToZipCode. For each list position L, the
    ''' source box is Cls_TextBox(Items(L)), and each recorded item index is mapped through the same
    ''' Items table to a target box. For example, list 12 holding {10, 11, 12}, with Items mapping
    ''' 12→5, 10→3 and 11→4, makes box 5 take boxes 3, 4 and 5. Every non-Nothing list, empty or
    ''' not, is then cleared and set to Nothing. A second run therefore does nothing, and new
    ''' ArrayLists are needed before recording again.
    ''' </summary>
    Private Sub Set_AddChangeGetTextBox(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                            ByRef ClsRef_AddChangeGetTextBoxList() As ArrayList, _
                                            ByVal ClsVal_TableCtrlIndexInfo As NSDSystemTableWrite.NSDTableItemIndexInfo)
        Try
            For IntLoopCount01 As Integer = 0 To ClsRef_AddChangeGetTextBoxList.Length - 1
                If ClsRef_AddChangeGetTextBoxList(IntLoopCount01) IsNot Nothing Then

                    If ClsRef_AddChangeGetTextBoxList(IntLoopCount01).Count <> 0 Then
                        Dim IntLocal_SetIndex As Integer
                        For IntLoopCount02 As Integer = 0 To ClsRef_AddChangeGetTextBoxList(IntLoopCount01).Count - 1

                            ' Depends only on the outer position, so every inner pass gets the
                            ' same source box.
                            IntLocal_SetIndex = ClsVal_TableCtrlIndexInfo.Items(IntLoopCount01)

                            With ClsRef_DKind.Cls_TextBox(IntLocal_SetIndex)

                                ' ArrayList stores Object, so the recorded item index is converted
                                ' with CInt before it is mapped through Items.
                                .AddChangeGetTextBox(ClsRef_DKind.Cls_TextBox(ClsVal_TableCtrlIndexInfo.Items(CInt(ClsRef_AddChangeGetTextBoxList(IntLoopCount01)(IntLoopCount02)))))

                            End With

                        Next

                    End If
                    ClsRef_AddChangeGetTextBoxList(IntLoopCount01).Clear()
                    ClsRef_AddChangeGetTextBoxList(IntLoopCount01) = Nothing
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    '***************************************
    '概要：コントロールへ値を設定する
    '詳細：DayPcDateInfoをした時の設定（設定数が少ないため別処理をまとめてみる）
    '引数：
    '戻値：
    '***************************************
    Private Sub InitControl_SetDayPcDateInfo(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                                ByVal ClsVal_DayPcDateInfo As ClsSystemMain.NSDPgSystemInfo_DenpyouStyle)
        Try
            ' Copies the date, cut-off-day and rounding settings from the slip-style info into the
            ' slip-kind info.
            With ClsRef_DKind
                .Bln_DayPcDateTime = ClsVal_DayPcDateInfo.Bln_DayPcDateTime
                .IntCls_SetDay_TextBoxIndex = ClsVal_DayPcDateInfo.IntCls_SetDay_TextBoxIndex
                .Bln_Day2InitTime = ClsVal_DayPcDateInfo.Bln_Day2InitTime
                ' Both index arrays are cloned, so later changes to one object's array do not
                ' reach the other. If either source array is Nothing, Clone throws and the fields
                ' after it are not copied.
                .IntCls_SetDay2_TextBoxIndex = CType(ClsVal_DayPcDateInfo.IntCls_SetDay2_TextBoxIndex.Clone, Integer())
                .Bln_Day2PcDateTime = ClsVal_DayPcDateInfo.Bln_Day2PcDateTime
                .Bln_Day3InitTime = ClsVal_DayPcDateInfo.Bln_Day3InitTime
                .IntCls_SetDay3_TextBoxIndex = CType(ClsVal_DayPcDateInfo.IntCls_SetDay3_TextBoxIndex.Clone, Integer())
                .IntCls_SeikyuCheckDayIndex = ClsVal_DayPcDateInfo.Int_SeikyuCheckDayIndex
                .IntCls_SeikyuDayIndex = ClsVal_DayPcDateInfo.Int_SeikyuDayIndex
                .IntCls_TaxCheckDayIndex = ClsVal_DayPcDateInfo.Int_TaxCheckDayIndex
                '"Int_HasuuStyle"初期値設定
                .Int_HasuuStyle = ClsVal_DayPcDateInfo.Int_HasuuStyle
            End With

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Sets the control's text colour to black.
    ''' </summary>
    Private Sub InitCtrol_SetForeColorBlack(ByRef CtrlRef_Control As Control)
        Try
            CtrlRef_Control.ForeColor = Color.Black
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clears a box's text and Tag for first display.
    ''' </summary>
    Private Sub InitCtrol_TextBoxValue(ByRef CtrlRef_TextBox As NSDTextBox)
        Try
            With CtrlRef_TextBox.SetTextBox

                '初期表示
                .Text = Nothing
                .Tag = Nothing
            End With
            If CtrlRef_TextBox.GeneralStyleNo IsNot Nothing Then
                ' Only boxes that were given a GeneralStyleNo in InitControl_OneTextBox have their
                ' record number reset to 0.
                CType(CtrlRef_TextBox.GeneralStyleNo, NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = 0
            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Adds IntVal_Keys to the enabled-true key list of the box's FKeyInfo, creating the info
    ''' object and the list on first use. Calls accumulate, and the same key added twice is stored
    ''' twice. If FKeyInfo holds another type, CType throws and nothing changes.
    ''' </summary>
    Private Sub SetFKey(ByRef ClsRef_TextBox As NSDCtrl.NSDTextBox, ByVal IntVal_Keys As Keys)
        Try
            Dim ClsLoc_NSD_ControlFKeyInfo_EnabledInfo As NSDClass.NSD_ControlFKeyInfo.NSD_ControlFKeyInfo_EnabledInfo = Nothing

            If ClsRef_TextBox.FKeyInfo Is Nothing Then
                ClsLoc_NSD_ControlFKeyInfo_EnabledInfo = New NSDClass.NSD_ControlFKeyInfo.NSD_ControlFKeyInfo_EnabledInfo
            Else
                ClsLoc_NSD_ControlFKeyInfo_EnabledInfo = CType(ClsRef_TextBox.FKeyInfo, NSDClass.NSD_ControlFKeyInfo.NSD_ControlFKeyInfo_EnabledInfo)
            End If
            With ClsLoc_NSD_ControlFKeyInfo_EnabledInfo
                If .Cls_Enabled_True_List Is Nothing Then
                    .Cls_Enabled_True_List = New ArrayList
                End If
                .Cls_Enabled_True_List.Add(IntVal_Keys)
            End With
            '設定する
            If ClsRef_TextBox.FKeyInfo Is Nothing Then
                ' Only a newly created info object needs attaching; an existing one has already
                ' been changed in place.
                ClsRef_TextBox.FKeyInfo = ClsLoc_NSD_ControlFKeyInfo_EnabledInfo
            End If
        Catch ex As Exception

        End Try

    End Sub
    '***********************************************
    '発行用Formサブルーチン
    '***********************************************
    Private Sub PrintPage_Hyakaten01(ByVal sender As Object, _
                                    ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' PrintPage handler for layout 01. It writes the 01 header and detail buffers, then passes
        ' them to ClsPub_UriageDenpyou_Hyakaten01 between PrintPage_Start and PrintPage_End.
        Try
            Dim ClsLoc_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Nothing
            Dim BlnLoc_PrintSkip As Boolean = False
            Dim BlnLoc_Reprint As Boolean = False
            '伝票の排他制御に用いる番号をMDI,印刷時に取得済みであれば‘0’に設定し取得されている物として扱う
            Call SetDenpyouExclusiveNo(False)
            ' ClsLoc_DKind starts as Nothing and is expected to be filled here. If it stays
            ' Nothing, the accesses below throw, the Catch passes it on, and PrintPage_End is not
            ' reached. With HasMorePages left at its default False, printing then stops after this
            ' page.
            Call ClsPub_DenpyouPrint.PrintPage_Start(sender, e, ClsLoc_DKind, BlnLoc_PrintSkip, BlnLoc_Reprint, IntCls_DenpyouExclusiveNo)

            ' 変換元データ設定
            SetReadDataNo_ToPrintPage()

            ' Fills the 01 header and detail buffers from the form's controls for the kind info
            ' that PrintPage_Start supplied, with layout number 1.
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.mDebug, ClsPub_UriageDenpyou_Header_Hyakaten01_Data, ClsPub_UriageDenpyou_Meisai_Hyakaten01_Data, ClsLoc_DKind, 1)

            ' Group info is passed on only when the read file carries it; otherwise the print
            ' object keeps what it already has.
            If ClsLoc_DKind.Cls_Read_FileInfo.Cls_GroupItemInfo IsNot Nothing Then

                ClsPub_UriageDenpyou_Hyakaten01.SetGroupInfo(ClsLoc_DKind.Cls_Read_FileInfo.Cls_GroupItemInfo)

            End If

            'Ver.02.00.00A
            Dim BlnLoc_PrintPreview As Boolean = ClsPub_DenpyouPrint.IsPrintPreview(IntCls_DenpyouExclusiveNo)

            ' The print info is chosen by the kind info's own exclusive number. The reprint flag
            ' comes from PrintPage_Start, and the preview flag and the customer-name style from
            ' the read file.
            ClsPub_UriageDenpyou_Hyakaten01.SetReadDataToPrintData(ClsPub_UriageDenpyou_Header_Hyakaten01_Data, ClsPub_UriageDenpyou_Meisai_Hyakaten01_Data, ClsLoc_DKind.Cls_PrintInfo(ClsLoc_DKind.Int_DenpyouExclusiveNo).Cls_PPI, BlnLoc_Reprint, BlnLoc_PrintPreview, ClsLoc_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerNameStyle)
            Call ClsPub_DenpyouPrint.PrintPage_End(sender, e, ClsLoc_DKind, BlnLoc_PrintSkip, False)

        Catch ex As Exception
            ' Unlike the configuration helpers above, this handler rethrows, so a failure reaches
            ' the code that raised the print event.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Same sequence as PrintPage_Hyakaten01, but it uses the 02 buffers and the
    ''' ClsPub_UriageDenpyou_Hyakaten02 print object, and passes layout number 2.
    ''' </summary>
    Private Sub PrintPage_Hyakaten02(ByVal sender As Object, _
                        ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            Dim ClsLoc_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Nothing
            Dim BlnLoc_PrintSkip As Boolean = False
            Dim BlnLoc_Reprint As Boolean = False
            '伝票の排他制御に用いる番号をMDI,印刷時に取得済みであれば‘0’に設定し取得されている物として扱う
            Call SetDenpyouExclusiveNo(False)
            ' Receives the exclusive number that SetDenpyouExclusiveNo set just before.
            Call ClsPub_DenpyouPrint.PrintPage_Start(sender, e, ClsLoc_DKind, BlnLoc_PrintSkip, BlnLoc_Reprint, IntCls_DenpyouExclusiveNo)

            ' 変換元データ設定
            SetReadDataNo_ToPrintPage()

            ' Layout number 2 selects the 02 form of the buffer copy.
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.mDebug, ClsPub_UriageDenpyou_Header_Hyakaten02_Data, ClsPub_UriageDenpyou_Meisai_Hyakaten02_Data, ClsLoc_DKind, 2)

            If ClsLoc_DKind.Cls_Read_FileInfo.Cls_GroupItemInfo IsNot Nothing Then

                ClsPub_UriageDenpyou_Hyakaten02.SetGroupInfo(ClsLoc_DKind.Cls_Read_FileInfo.Cls_GroupItemInfo)

            End If

            'Ver.02.00.00A
            Dim BlnLoc_PrintPreview As Boolean = ClsPub_DenpyouPrint.IsPrintPreview(IntCls_DenpyouExclusiveNo)

            ' The print info is chosen by the kind info's exclusive number, as in layout 01.
            ClsPub_UriageDenpyou_Hyakaten02.SetReadDataToPrintData(ClsPub_UriageDenpyou_Header_Hyakaten02_Data, ClsPub_UriageDenpyou_Meisai_Hyakaten02_Data, ClsLoc_DKind.Cls_PrintInfo(ClsLoc_DKind.Int_DenpyouExclusiveNo).Cls_PPI, BlnLoc_Reprint, BlnLoc_PrintPreview, ClsLoc_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerNameStyle)
            Call ClsPub_DenpyouPrint.PrintPage_End(sender, e, ClsLoc_DKind, BlnLoc_PrintSkip, False)

        Catch ex As Exception
            ' Rethrows, so a failure in this page reaches the code that raised the print event.
            Throw
        End Try

    End Sub

End Class
