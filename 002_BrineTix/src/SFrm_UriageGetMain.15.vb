Imports System.Threading
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports NSDClass
Imports NSDSystemTableWrite
Imports System.Globalization
Imports System.Windows.Forms
Imports CustomersVBDll

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "コントロール 共通 関数"
    ''' <summary>
    ''' Copies values between the slip's header object, its line-item objects and the screen
    ''' controls, in the direction given by IntVal_Style. The system table for the header and
    ''' line-item tables decides which fields take part and which control each maps to. Values are
    ''' read and written by reflection on the field name, so each name in the table must match a
    ''' public field on the object.
    ''' </summary>
    Private Sub SetControlToBuff_DenpyouHeaderMesai(ByVal IntVal_Style As NSD_PG_SetCtrlBuffStyle, ByRef ClsRef_Header As Object, ByRef ClsRef_Meisai() As Object, ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_DataNo As Integer)
        '伝票　ヘッダー/明細を　コントロール／構造体 に SET する関数()

        'カレントカルチャの退避
        Dim backupCulture As CultureInfo = CultureInfo.CurrentCulture

        ' The culture switch sits inside Try so that Finally restores the saved culture on every
        ' exit path. While it is active, CStr, IsNumeric, IsDate, CType to DateTime and Format all
        ' follow invariant rules. A number such as 1234.5 is then written and parsed with a period
        ' as the decimal separator, whatever the user's regional settings.
        Try
            '数値データの書き込み時の不具合を解消する為 2007/11/16
            'カレントカルチャの変更
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

            Dim ClsLoc_CalcInfo As New NSDClass.NSD_CalcInfo

            ' Maps a header item position to an index into ClsVal_DKind.Cls_TextBox or
            ' Cls_CheckBox. Items is read only at positions whose item is an input item.
            Dim ClsLoc_Customer_CtrlIndex As NSDSystemTableWrite.NSDTableItemIndexInfo
            ' Maps a line-item position to an index within one row's block of controls. The header
            ' and row offsets are added to this index in both directions.
            Dim ClsLoc_Meisai_CtrlIndex As NSDSystemTableWrite.NSDTableItemIndexInfo
            Dim ClsLoc_Meisai_CtrlIndex_UD As NSDSystemTableWrite.NSDTableItemIndexInfo
            Dim ClsLoc_StrcInfo As NSDStrcInfo

            ' Chosen by the slip style below and passed to every header lookup.
            Dim ClsLoc_HeaderTableNo As NSDSystemTable.TableNo
            Dim ClsLoc_HeaderItemMaxCount As Integer

            Dim ClsLoc_MeisaiTableNo As NSDSystemTable.TableNo
            Dim ClsLoc_MeisaiItemMaxCount As Integer

            ' These text box counts serve only as block sizes when line-item controls are placed
            ' after the header controls in Cls_TextBox.
            Dim ClsLoc_HeaderTextBoxMaxCount As Integer
            Dim ClsLoc_MeisaiTextBoxMaxCount As Integer

            Dim ClsLoc_CustomerMeisai_MaxCount As Integer

            ' The header kind is used only by GetMaxMeisaiCount, which gives the row count of the
            ' write direction.
            Dim ClsLoc_Kind As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND
            ' Chosen per sales kind and passed with the header table to every header lookup, so
            ' each sales kind is looked up with its own number.
            Dim ClsLoc_KindIndex As Integer

            Dim ClsLoc_TableNo_UriageDen As NSDSystemTable.TableNo

            ' myKind carries the same value as ClsLoc_KindIndex in every branch below, and the
            ' line-item lookups use it.
            Dim myKind As Integer
            ' Number of line-item rows that the write direction fills from the controls.
            Dim myMax As Integer

            ' These defaults are what the lookups receive when no case below matches. An unknown
            ' slip style keeps Tbl_Unknown for both tables, and an unmatched kind keeps D_Unknown
            ' and index 0.
            ClsLoc_HeaderTableNo = NSDSystemTable.TableNo.Tbl_Unknown
            ClsLoc_HeaderItemMaxCount = 0
            ClsLoc_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_Unknown
            ClsLoc_MeisaiItemMaxCount = 0
            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown
            ClsLoc_KindIndex = 0
            myKind = 0


            ' The slip style picks the header and line-item tables. Sales slips also pick a kind
            ' index from 1 to 9. Receipts use index 0. Purchases and payments leave the kind
            ' D_Unknown with index 0. An unlisted style leaves both tables Tbl_Unknown.
            Select Case ClsVal_DKind.Int_SaikenStyle
                ' For sales slips the two sales tables are fixed here, and the inner Select
                ' chooses only the kind and its index.
                Case NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage
                    ClsLoc_HeaderTableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    ClsLoc_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai

                    ' A sales kind not listed here keeps D_Unknown and index 0 while still using
                    ' the sales tables.
                    Select Case ClsVal_DKind.Int_Kind
                        ' Each sales kind maps to the header kind of the same name and to its own
                        ' index. For example, D_Kagu gives index 3, so every header and line-item
                        ' lookup below is called with 3.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten01
                            ClsLoc_KindIndex = 1
                            myKind = 1
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten02
                            ClsLoc_KindIndex = 2
                            myKind = 2
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu
                            ClsLoc_KindIndex = 3
                            myKind = 3
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi
                            ClsLoc_KindIndex = 4
                            myKind = 4
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Gyousai
                            ClsLoc_KindIndex = 5
                            myKind = 5
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_C
                            ClsLoc_KindIndex = 6
                            myKind = 6
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_E
                            ClsLoc_KindIndex = 7
                            myKind = 7
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Sports
                            ClsLoc_KindIndex = 8
                            myKind = 8
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                            ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Turnaround
                            ClsLoc_KindIndex = 9
                            myKind = 9
                    End Select


                ' Receipts have a single header kind, so index 0 serves both the header and the
                ' line-item tables.
                Case NSD_DENPYOU_SAIKEN_STYLE.STYLE_Nyukin
                    ClsLoc_HeaderTableNo = NSDSystemTable.TableNo.Tbl_NyukinDenpyou
                    ClsLoc_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_NyukinMeisai
                    ClsLoc_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_NyuukinDenpyou
                    ClsLoc_KindIndex = 0
                    myKind = 0
                ' Purchases set only the two tables. Kind and index keep their defaults, D_Unknown
                ' and 0, as payments do.
                Case NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siire
                    ClsLoc_HeaderTableNo = NSDSystemTable.TableNo.Tbl_SiireDenpyou
                    ClsLoc_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_SiireMeisai

                Case NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siharai
                    ClsLoc_HeaderTableNo = NSDSystemTable.TableNo.Tbl_SiharaiDenpyou
                    ClsLoc_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_SiharaiMeisai

            End Select

            ' This row count is used only by the write direction. The read direction uses the
            ' length of ClsRef_Meisai.
            myMax = ClsPub_SystemTableWrite.GetMaxMeisaiCount(ClsLoc_Kind, 0)


            ' Both item counts are inclusive upper bounds: the loops run 0 To the count, so a
            ' count of 10 visits 11 positions.
            ClsLoc_HeaderItemMaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(ClsLoc_HeaderTableNo, ClsLoc_KindIndex, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            ' myKind equals ClsLoc_KindIndex at this point, so header and line items are looked up
            ' with the same kind number.
            ClsLoc_MeisaiItemMaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(ClsLoc_MeisaiTableNo, myKind, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            '書き込み対象の最大数カウントを取得
            ClsLoc_HeaderTextBoxMaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(ClsLoc_HeaderTableNo, ClsLoc_KindIndex, NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            ' Per-row text box count. With 8 here, the block for row n starts 8 * n controls after
            ' the block for row 0.
            ClsLoc_MeisaiTextBoxMaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(ClsLoc_MeisaiTableNo, myKind, NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            ' Control map for the header table. Items is indexed by item position, the same
            ' position that the loops pass to GetTableFieldName.
            ClsLoc_Customer_CtrlIndex = ClsPub_SystemTableWrite.TableCtrlIndex(ClsLoc_HeaderTableNo, ClsLoc_KindIndex)
            ' Control map for the line-item table, shared by all rows. The row offset is added
            ' later.
            ClsLoc_Meisai_CtrlIndex = ClsPub_SystemTableWrite.TableCtrlIndex(ClsLoc_MeisaiTableNo, myKind)
            ClsLoc_TableNo_UriageDen = NSDSystemTable.TableNo.Tbl_UriageDenpyou

            ClsLoc_CustomerMeisai_MaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(ClsLoc_TableNo_UriageDen, ClsLoc_KindIndex, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            ClsLoc_Meisai_CtrlIndex_UD = ClsPub_SystemTableWrite.TableCtrlIndex(ClsLoc_TableNo_UriageDen, ClsLoc_KindIndex)

            ' One counter serves every item loop in both directions, and each loop sets it from 0
            ' again.
            Dim ClsLoc_VariableNo As Integer = 0


            ClsLoc_StrcInfo = New NSDStrcInfo

            ' Any other style value leaves controls and objects untouched.
            Select Case IntVal_Style
                ' Object to screen: header fields are copied first, then the customer button state
                ' is set, then every row in ClsRef_Meisai is copied. Only input items with a
                ' non-empty field name are shown.
                Case NSD_PG_SetCtrlBuffStyle.BufferToCtrl
                    '　ヘッダー　の処理
                    Dim ClsLoc_Date As New NSDDate

                    ' The upper bound is inclusive, so position ClsLoc_HeaderItemMaxCount itself
                    ' is also processed.
                    For ClsLoc_VariableNo = 0 To ClsLoc_HeaderItemMaxCount
                        ' Starts as Nothing for each item. It is read after GetTableFieldName,
                        ' whose result gives the item's input flag, control kind, input style and
                        ' link settings.
                        Dim ClsLoc_GetTableInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

                        ' Resolved with ClsLoc_KindIndex. An empty name is skipped below, after
                        ' the input check.
                        Dim ClsLoc_FieldName As String = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldName(ClsLoc_HeaderTableNo, ClsLoc_VariableNo, ClsLoc_GetTableInfo, ClsLoc_KindIndex)
                        Dim ClsLoc_CtrlItemIndex As Integer


                        ' Items without a screen control are skipped before the control index is
                        ' looked up, so Items only needs valid entries for input fields.
                        If ClsLoc_GetTableInfo.Bln_CtrlDataInput = False Then
                            Continue For
                        Else
                            ' Header controls use the mapped index with no offset. Line-item
                            ' blocks start after the first ClsLoc_HeaderTextBoxMaxCount entries.
                            ClsLoc_CtrlItemIndex = ClsLoc_Customer_CtrlIndex.Items(ClsLoc_VariableNo)
                        End If

                        ' An input item with an empty field name has a mapped control but nothing
                        ' to copy, so it is left alone.
                        If String.IsNullOrEmpty(ClsLoc_FieldName) = False Then
                            ' GetField with only a name finds public fields and matches the name
                            ' case-sensitively. A name with no such field gives Nothing.
                            Dim ClsLoc_FldInfo As System.Reflection.FieldInfo = ClsRef_Header.GetType().GetField(ClsLoc_FieldName)

                            '選択されたコントロール種類で処理を判断
                            Select Case ClsLoc_GetTableInfo.Int_ControlKind
                                ' Text boxes are tested in a fixed order: combo flag, ID flag,
                                ' date input, then plain text. The flag tests use a bitwise And,
                                ' so a style that carries both the combo and the ID bits takes the
                                ' combo path.
                                Case NSD_INPUT_CONTROL_KIND.Kind_TextBox

                                    '検索ボタンがある場合は数字データのコンボボックス設定処理
                                    If ClsLoc_GetTableInfo.Int_Specially_InputStyle And NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue Then
                                        '数字データのコンボボックス設定処理
                                        If IsNothing(ClsLoc_FldInfo) = True Then Continue For

                                        ' The combo box stands in for the text box, and the first
                                        ' item whose Int_UseKind equals the field value is
                                        ' selected. With no match, SelectedIndex keeps its
                                        ' previous value.
                                        With ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetComboBox
                                            Dim ClsLoc_ComboBoxIndex As Integer
                                            For ClsLoc_ComboBoxIndex = 0 To .Items.Count - 1
                                                ' The comparison is late-bound between Int_UseKind
                                                ' and the boxed field value. For example, a field
                                                ' holding 2 selects the item whose Int_UseKind is 2.
                                                If CType(.Items(ClsLoc_ComboBoxIndex), NSD_PG_CtrlInfo.NSD_PG_HelpList_UseKindInfo).Int_UseKind = ClsLoc_FldInfo.GetValue(ClsRef_Header) Then
                                                    .SelectedIndex = ClsLoc_ComboBoxIndex
                                                    Exit For
                                                End If
                                            Next
                                        End With

                                    ElseIf ClsLoc_GetTableInfo.Int_Specially_InputStyle And NSD_INPUT_SPECIALLY_STYLE.Style_SetIDValue Then
                                        '数字データのID設定ルーチン
                                        Dim ClsLoc_GetID As Object
                                        ' Receives the linked record that Read_DataFile returns.
                                        Dim ClsLoc_GetID_Buff As Object = Nothing
                                        ' Numeric ID taken from the field. It stays 0 unless the
                                        ' field holds a numeric value.
                                        Dim ClsLoc_GetID_Work As Long = 0

                                        ClsLoc_GetID = ClsLoc_FldInfo.GetValue(ClsRef_Header)

                                        If ClsLoc_GetID Is Nothing = False Then
                                            If IsNumeric(ClsLoc_GetID) = True Then
                                                ' The boxed value is converted implicitly, so a
                                                ' numeric string such as "42" gives 42.
                                                ClsLoc_GetID_Work = ClsLoc_GetID
                                            End If
                                        End If

                                        ' Nothing, a non-numeric value and 0 all mean no link: the
                                        ' text box is cleared and no record is read.
                                        If ClsLoc_GetID_Work = 0 Then
                                            InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex))

                                        Else
                                            ' Passed to Read_DataFile together with the file
                                            ' number resolved below.
                                            Dim ClsLoc_FileNo As Integer = 0
                                            Dim ClsLoc_File As NSDDataFile.NSD_FILE_NO
                                            ' The item's link table number selects a data file
                                            ' description, and its FileNo names the file that
                                            ' holds the linked records.
                                            ClsLoc_File = CType(ClsPub_DataFile.UseTableName(ClsLoc_GetTableInfo.Int_LinkTableNo), NSDDataFile.NSD_DataFileInfoName).FileNo
                                            ' On a successful read, the ID goes into Tag, which
                                            ' the write direction stores back for Style_SetIDValue
                                            ' fields. The text shows the linked record's field
                                            ' named by Str_LinkFieldNo. If the read fails, text
                                            ' and Tag keep what they held before.
                                            If ClsPub_DataFile.Read_DataFile(ClsLoc_GetID_Buff, ClsLoc_FileNo, ClsLoc_File, ClsLoc_GetID_Work, Nothing) = True Then
                                                'カスタマーIDデータ保存
                                                ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Tag = ClsLoc_GetID_Work

                                                '読み込んだIDで表示するデータの取得を行う
                                                Dim ClsLoc_FieldName_CustomerCode As String = ClsPub_SystemTableWrite.GetTableFieldName(ClsLoc_GetTableInfo.Int_LinkTableNo, CInt(ClsLoc_GetTableInfo.Str_LinkFieldNo), -1)
                                                ' A read that succeeds without returning a record
                                                ' still stores the ID in Tag, but the text is shown
                                                ' empty.
                                                If ClsLoc_GetID_Buff Is Nothing = False Then
                                                    ' Str_LinkFieldNo is text converted with CInt; for
                                                    ' example, "3" gives position 3 of the link table.
                                                    ' The field name at that position is then read from
                                                    ' the record by reflection. Kind -1 is passed for
                                                    ' this lookup.
                                                    ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = CStr(ClsLoc_GetID_Buff.GetType().GetField(ClsLoc_FieldName_CustomerCode).GetValue(ClsLoc_GetID_Buff))
                                                Else
                                                    ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = ""
                                                End If
                                            End If
                                        End If

                                    ElseIf ClsLoc_GetTableInfo.Txt_InputString = NSDTextBox.INPUT_STRING.DateNo Then
                                        'フィールドタイプ 4　≒　日付時間型
                                        If IsNothing(ClsLoc_FldInfo.GetValue(ClsRef_Header)) = True Then
                                            '日付のフィールドタイプで空白を設定する時は必ず Nothing を設定するように
                                            InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex))

                                        Else

                                            ' Date fields may hold either a String or a DateTime,
                                            ' so the value is kept as Object and tested by type.
                                            Dim ClsLoc_DateData As Object
                                            ClsLoc_DateData = ClsLoc_FldInfo.GetValue(ClsRef_Header)


                                            ' For a String value, only the empty string counts as
                                            ' unset. Any other text goes to DateFormat with the
                                            ' same yyyy/MM/dd pattern that the write direction
                                            ' produces.
                                            If TypeOf (ClsLoc_DateData) Is String = True Then
                                                If String.IsNullOrEmpty(ClsLoc_DateData) = True Then
                                                    InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex))
                                                Else
                                                    ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = ClsLoc_Date.DateFormat(ClsLoc_DateData, "yyyy/MM/dd")
                                                End If
                                            Else
                                                ' CDate(Nothing) is the default DateTime, midnight
                                                ' on 1 January of year 1, which stands for an unset
                                                ' date here.
                                                If ClsLoc_DateData = CDate(Nothing) Then
                                                    InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex))
                                                Else
                                                    ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = ClsLoc_Date.DateFormat(ClsLoc_DateData, "yyyy/MM/dd")
                                                End If
                                            End If
                                        End If
                                    Else

                                        '文字列・数字文字として取り出し
                                        ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = CStr(ClsRef_Header.GetType().GetField(ClsLoc_FieldName).GetValue(ClsRef_Header))
                                    End If

                                    '--------------------------------------------------------------
                                Case NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                                    'チェックボックス
                                    If IsNothing(ClsVal_DKind.Cls_CheckBox) = False Then
                                        ' The field value passes through ChangeValueType and then
                                        ' CBool. Where the converted value is a number, 0 unchecks
                                        ' the box and any other number checks it.
                                        Dim ClsLoc_BlnValue As Object
                                        ClsLoc_BlnValue = ClsLoc_FldInfo.GetValue(ClsRef_Header)
                                        ClsVal_DKind.Cls_CheckBox(ClsLoc_CtrlItemIndex).SetCheckBox.Checked = CBool(ChangeValueType(ClsLoc_FldInfo, ClsLoc_BlnValue, False))
                                    End If

                            End Select

                            '=========================================================================================
                        End If
                    Next

                    'カスタマーのデータだけ特殊な処理をするので分離
                    If Not Cls_NowDenpyouKind Is Nothing Then
                        ' This block works on the form's current slip kind, Cls_NowDenpyouKind,
                        ' not on ClsVal_DKind. It runs once, after the header loop and before the
                        ' rows.
                        With Cls_NowDenpyouKind.Cls_TextBoxCustomer
                            ' Without GeneralStyleNo there is no record number to track, so
                            ' neither the record number nor the customer button is touched.
                            If Not .GeneralStyleNo Is Nothing Then
                                ' A numeric Tag becomes the record number, so a nonzero number
                                ' marks an existing customer. A non-numeric Tag leaves the
                                ' previous record number in place.
                                If IsNumeric(.SetTextBox.Tag) = True Then
                                    CType(.GeneralStyleNo, SFrm_UriageGetMain.NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = ConvertInt64(.SetTextBox.Tag)
                                End If
                                ' SS_Open and SS_Honbu always disable the customer button. From
                                ' SS_List upward it is enabled only while the record number is 0,
                                ' that is, for a new slip. Other levels leave the button as it
                                ' was. The first matching case wins, so the order of these cases
                                ' matters.
                                Select Case ClsPub_PG_RUN_INFO.Int32_Priority01
                                    Case SYSTEM_KIND.SS_Open, SYSTEM_KIND.SS_Honbu
                                        '名前検索用ボタンを使用不可
                                        Me.Btn_Write_Customer.Enabled = False
                                    Case Is >= SYSTEM_KIND.SS_List
                                        '新規作成の場合のみボタンを使用不可にする 2007/04/13
                                        Me.Btn_Write_Customer.Enabled = (CType(.GeneralStyleNo, SFrm_UriageGetMain.NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = 0)
                                End Select
                            End If
                        End With
                    End If

                    ' When the line items are Nothing, only the header is shown.
                    If Not ClsRef_Meisai Is Nothing Then
                        ' Rows are counted from the length of ClsRef_Meisai, so an empty array
                        ' shows no rows. Row i uses control block i after the header.
                        For ClsLoc_MeisaiIndex As Integer = 0 To ClsRef_Meisai.Length - 1
                            ' Inclusive bound, as for the header: position
                            ' ClsLoc_MeisaiItemMaxCount is processed too.
                            For ClsLoc_VariableNo = 0 To ClsLoc_MeisaiItemMaxCount
                                Dim ClsLoc_GetTableInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

                                ' Line-item names are resolved with myKind, the same kind that
                                ' built ClsLoc_Meisai_CtrlIndex.
                                Dim ClsLoc_FieldName As String = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldName(ClsLoc_MeisaiTableNo, ClsLoc_VariableNo, ClsLoc_GetTableInfo, myKind)
                                Dim ClsLoc_CtrlItemIndex As Integer

                                If ClsLoc_GetTableInfo.Bln_CtrlDataInput = False Then
                                    Continue For
                                Else
                                    ClsLoc_CtrlItemIndex = ClsLoc_Meisai_CtrlIndex.Items(ClsLoc_VariableNo)
                                    ' Line-item controls follow all header text boxes in one flat
                                    ' list, one block per row. For example, with 20 header text
                                    ' boxes and 8 per row, position 3 in row 2 maps to control 3 +
                                    ' 20 + 8 * 2 = 39. The write direction uses the same formula,
                                    ' so the two must change together.
                                    ClsLoc_CtrlItemIndex = ClsLoc_CtrlItemIndex + (ClsLoc_HeaderTextBoxMaxCount + (ClsLoc_MeisaiTextBoxMaxCount * ClsLoc_MeisaiIndex))
                                End If


                                If String.IsNullOrEmpty(ClsLoc_FieldName) = False Then
                                    ' Each row is an object of its own, so the field is looked up
                                    ' on that row's type.
                                    Dim ClsLoc_FldInfo As System.Reflection.FieldInfo = ClsRef_Meisai(ClsLoc_MeisaiIndex).GetType().GetField(ClsLoc_FieldName)

                                    '選択されたコントロール種類で処理を判断
                                    Select Case ClsLoc_GetTableInfo.Int_ControlKind
                                        ' The tests run in the same order as for the header: combo
                                        ' flag, ID flag, date input, plain text. Afterwards every
                                        ' text box is also checked against the goods ID list.
                                        Case NSD_INPUT_CONTROL_KIND.Kind_TextBox

                                            '検索ボタンがある場合は数字データのコンボボックス設定処理
                                            If ClsLoc_GetTableInfo.Int_Specially_InputStyle And NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue Then
                                                '数字データのコンボボックス設定処理


                                                With ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetComboBox
                                                    Dim ClsLoc_ComboBoxIndex As Integer
                                                    For ClsLoc_ComboBoxIndex = 0 To .Items.Count - 1
                                                        ' The field is looked up again by name here rather
                                                        ' than through ClsLoc_FldInfo. Both refer to the
                                                        ' same field of the same row.
                                                        If CType(.Items(ClsLoc_ComboBoxIndex), NSD_PG_CtrlInfo.NSD_PG_HelpList_UseKindInfo).Int_UseKind = ClsRef_Meisai(ClsLoc_MeisaiIndex).GetType().GetField(ClsLoc_FieldName).GetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex)) Then
                                                            .SelectedIndex = ClsLoc_ComboBoxIndex
                                                            Exit For
                                                        End If
                                                    Next
                                                End With

                                            ElseIf ClsLoc_GetTableInfo.Int_Specially_InputStyle And NSD_INPUT_SPECIALLY_STYLE.Style_SetIDValue Then
                                                '数字データのID設定ルーチン
                                                Dim ClsLoc_GetID As Object
                                                Dim ClsLoc_GetID_Buff As Object = Nothing
                                                Dim ClsLoc_GetID_Work As Long = 0

                                                ClsLoc_GetID = ClsLoc_FldInfo.GetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex))

                                                If ClsLoc_GetID Is Nothing = False Then
                                                    If IsNumeric(ClsLoc_GetID) = True Then
                                                        ClsLoc_GetID_Work = ClsLoc_GetID
                                                    End If
                                                End If

                                                ' The same ID rule as for the header applies:
                                                ' Nothing, a non-numeric value and 0 clear the row's
                                                ' box, and no record is read.
                                                If ClsLoc_GetID_Work = 0 Then
                                                    InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex))

                                                Else
                                                    Dim ClsLoc_FileNo As Integer = 0
                                                    Dim ClsLoc_File As NSDDataFile.NSD_FILE_NO
                                                    ' The link table of this item decides which data
                                                    ' file is read for the row.
                                                    ClsLoc_File = CType(Mdl_Common.ClsPub_DataFile.UseTableName(ClsLoc_GetTableInfo.Int_LinkTableNo), NSDDataFile.NSD_DataFileInfoName).FileNo
                                                    ' On success, the ID goes into this row control's
                                                    ' Tag, which the write direction stores back. A
                                                    ' failed read leaves the text and Tag as they were.
                                                    If Mdl_Common.ClsPub_DataFile.Read_DataFile(ClsLoc_GetID_Buff, ClsLoc_FileNo, ClsLoc_File, ClsLoc_GetID_Work, Nothing) = True Then
                                                        'カスタマーIDデータ保存
                                                        ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Tag = ClsLoc_GetID_Work

                                                        '読み込んだIDで表示するデータの取得を行う
                                                        Dim ClsLoc_FieldName_CustomerCode As String = ClsPub_SystemTableWrite.GetTableFieldName(ClsLoc_GetTableInfo.Int_LinkTableNo, CInt(ClsLoc_GetTableInfo.Str_LinkFieldNo), -1)
                                                        ' A read that succeeds but returns no record shows
                                                        ' an empty code.
                                                        If ClsLoc_GetID_Buff Is Nothing = False Then
                                                            ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = CStr(ClsLoc_GetID_Buff.GetType().GetField(ClsLoc_FieldName_CustomerCode).GetValue(ClsLoc_GetID_Buff))
                                                        Else
                                                            ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = ""     'データファイルを調べましたが見つかりませんでした
                                                        End If

                                                    End If

                                                End If
                                            ElseIf ClsLoc_GetTableInfo.Txt_InputString = NSDTextBox.INPUT_STRING.DateNo Then
                                                'フィールドタイプ 4　≒　日付時間型
                                                Dim ClsLoc_DateData As Object
                                                ClsLoc_DateData = ClsLoc_FldInfo.GetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex))

                                                ' Empty text and the default DateTime both clear the
                                                ' box. Any other value is formatted as yyyy/MM/dd.
                                                If TypeOf (ClsLoc_DateData) Is String = True Then
                                                    If String.IsNullOrEmpty(ClsLoc_DateData) = True Then
                                                        InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex))
                                                    Else
                                                        ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = ClsLoc_Date.DateFormat(ClsLoc_DateData, "yyyy/MM/dd")
                                                    End If
                                                Else
                                                    If ClsLoc_DateData = CDate(Nothing) Then
                                                        InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex))
                                                    Else
                                                        ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = ClsLoc_Date.DateFormat(ClsLoc_DateData, "yyyy/MM/dd")
                                                    End If
                                                End If
                                            Else
                                                '文字列・数字文字として取り出し
                                                ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text = CStr(ClsLoc_FldInfo.GetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex)))

                                            End If

                                            '------------------------------------------------

                                            '追加 06.3.10
                                            '商品ＩＤがあればチェック
                                            If ClsVal_DKind.Cls_GoodsIDTextBoxList.IndexOf(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex)) <> -1 Then

                                                ' A goods ID box gets further handling after its
                                                ' value is shown: the record number, the search
                                                ' button and, for a new row, the text.
                                                With ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex)
                                                    '2007/04/13
                                                    Dim ClsLoc_Boolean_GoodsRead As Boolean = False


                                                    ' Only boxes linked to another form, such as a goods
                                                    ' search dialog, get this handling. Other boxes keep
                                                    ' the text set above.
                                                    If .SetOtherFormObject Is Nothing = False Then
                                                        '呼び出しボタンがない商品検索は処理を飛ばす
                                                        '2006.11.21
                                                        If .GeneralStyleNo Is Nothing = False Then
                                                            '新規作成の場合のみボタンを使用不可にする 2007/04/13
                                                            If CType(.GeneralStyleNo, SFrm_UriageGetMain.NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = 0 Then
                                                                ' The flag records the state before the Tag is
                                                                ' copied below. For example, record number 0 with
                                                                ' Tag 57 sets the flag; the record number then
                                                                ' becomes 57, and the button is disabled from
                                                                ' SS_List upward, while the text still shows the
                                                                ' stored read number.
                                                                ClsLoc_Boolean_GoodsRead = True
                                                            End If
                                                            ' The other-form object is cast to
                                                            ' NSD_PG_OtherFormRunInfo to reach its button.
                                                            With CType(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo)
                                                                '呼び出し用ボタンのオブジェクトを取得
                                                                If .Cls_Button Is Nothing = False Then
                                                                    '新規作成の場合のみ検索用ボタンを使用不可にする
                                                                    If CType(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).GeneralStyleNo, SFrm_UriageGetMain.NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = 0 Then
                                                                        ' Only a nonzero Tag is copied, so a record number,
                                                                        ' once set, is never reset to 0 here.
                                                                        If ConvertInt64(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Tag) <> 0 Then
                                                                            ' ConvertInt64 turns the Tag into the record number,
                                                                            ' which from then on marks the row as existing.
                                                                            CType(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).GeneralStyleNo, SFrm_UriageGetMain.NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = ConvertInt64(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Tag)
                                                                        End If
                                                                    End If
                                                                    ' This is the same access rule as for the customer
                                                                    ' button.
                                                                    Select Case ClsPub_PG_RUN_INFO.Int32_Priority01
                                                                        Case SYSTEM_KIND.SS_Open, SYSTEM_KIND.SS_Honbu
                                                                            '呼び出し用ボタンを使用不可にする 2007/04/13
                                                                            .Cls_Button.Enabled = False
                                                                        ' As for the customer, the button stays usable only
                                                                        ' while the row's record number is still 0.
                                                                        Case Is >= SYSTEM_KIND.SS_List
                                                                            .Cls_Button.Enabled = (CType(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).GeneralStyleNo, SFrm_UriageGetMain.NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = 0)
                                                                    End Select
                                                                End If
                                                            End With
                                                        End If
                                                    End If

                                                    ' For a new row, the text box shows the stored read
                                                    ' number instead of the looked-up code. The field
                                                    ' named by CstStrCls_Goods_ReadNo must exist on the
                                                    ' line-item type; otherwise the exception ends the
                                                    ' whole copy through the Catch.
                                                    If ClsLoc_Boolean_GoodsRead = True Then
                                                        'ここは、商品検索用ダイアログでの特殊処理 2007/03/14現在HelpList コントロールのみ特殊処理を行っている
                                                        '読み込みボタンは、新規処理なので、この段階でデータ取得を行うようにする
                                                        Dim ClsLoc_FldInfo_Goods_GetID As System.Reflection.FieldInfo
                                                        ClsLoc_FldInfo_Goods_GetID = ClsRef_Meisai(ClsLoc_MeisaiIndex).GetType().GetField(CstStrCls_Goods_ReadNo)
                                                        .SetTextBox.Text = CStr(ClsLoc_FldInfo_Goods_GetID.GetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex)))
                                                    End If

                                                End With
                                            End If
                                            '---------------------------------------------------------------------------------------


                                        Case NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                                            'チェックボックス
                                            Dim ClsLoc_BlnValue As Object
                                            ' The same conversion as for the header checkbox
                                            ' applies: ChangeValueType, then CBool.
                                            ClsLoc_BlnValue = ClsLoc_FldInfo.GetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex))
                                            ClsVal_DKind.Cls_CheckBox(ClsLoc_CtrlItemIndex).SetCheckBox.Checked = CBool(ChangeValueType(ClsLoc_FldInfo, ClsLoc_BlnValue, False))
                                    End Select

                                    '=========================================================================================
                                End If
                            Next   'ループ・フォー・ネクスト を明細分繰り返し
                        Next
                    End If
                    ' The date helper is released once the header and rows have been shown.
                    ClsLoc_Date = Nothing

                ' Screen to object: header fields are written first, then myMax rows. Unlike the
                ' read direction, this path does not touch the customer button or any record
                ' number, and field names come from IntVal_DataNo.
                Case NSD_PG_SetCtrlBuffStyle.CtrlToBuffer       'バッファーへ取り込み
                    'ヘッダーコントロールから構造体 への書き込み処理

                    '─────────────────────────────────────
                    'ヘッダー処理
                    For ClsLoc_VariableNo = 0 To ClsLoc_HeaderItemMaxCount
                        ' Starts as Nothing and is read after GetTableFieldName, as in the read
                        ' direction.
                        Dim ClsLoc_FieldInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

                        ' Field names here are resolved with IntVal_DataNo, while the read
                        ' direction uses ClsLoc_KindIndex. The caller must pass a value that gives
                        ' the same field list, or values land in different fields than they were
                        ' read from.
                        Dim ClsLoc_FieldName As String = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldName(ClsLoc_HeaderTableNo, ClsLoc_VariableNo, ClsLoc_FieldInfo, IntVal_DataNo)
                        Dim ClsLoc_CtrlItemIndex As Integer

                        ' The same input-flag filter as in the read direction keeps both
                        ' directions on the same set of items.
                        If ClsLoc_FieldInfo.Bln_CtrlDataInput = False Then
                            Continue For
                        Else
                            ' Header controls map without an offset, as in the read direction.
                            ClsLoc_CtrlItemIndex = ClsLoc_Customer_CtrlIndex.Items(ClsLoc_VariableNo)
                        End If

                        ' Items with an empty field name are not written.
                        If String.IsNullOrEmpty(ClsLoc_FieldName) = False Then

                            ' This is Nothing when the object has no public field of this name.
                            ' The text box path checks for that before writing.
                            Dim ClsLoc_FldInfo As System.Reflection.FieldInfo = ClsRef_Header.GetType().GetField(ClsLoc_FieldName)

                            ' Only text boxes and checkboxes are written. Any other control kind
                            ' leaves its field unchanged.
                            Select Case ClsLoc_FieldInfo.Int_ControlKind
                                Case NSD_INPUT_CONTROL_KIND.Kind_TextBox        'イコール Kind_Text も使用している
                                    ' The selected item's Int_UseKind is written directly, and
                                    ' Continue For skips the date handling and type conversion
                                    ' below.
                                    If ClsLoc_FieldInfo.Int_Specially_InputStyle And NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue Then
                                        'コンボボックスの場合一致する数値をSELECTED_ITEM　変数に取得している


                                        ClsLoc_FldInfo.SetValue(ClsRef_Header, CType(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetComboBox.SelectedItem, NSD_PG_CtrlInfo.NSD_PG_HelpList_UseKindInfo).Int_UseKind)
                                        Continue For
                                    End If
                                    ' Kept as Object because it may be replaced by Nothing, an
                                    ' Integer or the Tag before it is stored.
                                    Dim ClsLoc_TextData As Object
                                    ClsLoc_TextData = ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text

                                    '日付の文字列データかを調べる
                                    Select Case ClsLoc_FieldInfo.Txt_InputString
                                        Case NSDTextBox.INPUT_STRING.DateNo
                                            ' Valid date text is rewritten as yyyy/MM/dd. Text
                                            ' that is not a date, including an empty box, becomes
                                            ' Nothing.
                                            If Not ClsLoc_TextData Is Nothing Then
                                                ' IsDate and the conversion below parse under the
                                                ' invariant culture set at the start, not under the
                                                ' user's regional format.
                                                If IsDate(ClsLoc_TextData) = True Then
                                                    '日付型データの場合、日付文字列に変換
                                                    ClsLoc_TextData = Format(CType(ClsLoc_TextData, DateTime), "yyyy/MM/dd")
                                                Else
                                                    ' This Nothing goes on to ChangeValueType, which
                                                    ' decides what an unset date becomes in the field.
                                                    ClsLoc_TextData = Nothing
                                                End If
                                            End If
                                    End Select


                                    ' Select Case compares the whole value, so these branches run
                                    ' only when the style equals one flag exactly. Combined flags
                                    ' fall through, and the text is used as it is.
                                    Select Case ClsLoc_FieldInfo.Int_Specially_InputStyle
                                        Case NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue
                                            Dim ClsLoc_Str_controllist As String = ClsLoc_FieldInfo.Str_ComboBoxContents
                                            '書き込み時のNothing対応 09.02.18
                                            If ClsLoc_TextData Is Nothing Then
                                                ClsLoc_TextData = 0
                                            ElseIf IsNumeric(ClsLoc_TextData) = True Then
                                                ClsLoc_TextData = Convert.ToInt32(ClsLoc_TextData)

                                            End If

                                        ' ID fields store the Tag set by the lookup, not the code
                                        ' shown in the text box.
                                        Case NSD_INPUT_SPECIALLY_STYLE.Style_SetIDValue
                                            ClsLoc_TextData = ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Tag
                                    End Select


                                    ' ChangeValueType adapts the value to the field's type before
                                    ' SetValue. A field name with no matching public field is
                                    ' skipped.
                                    If Not (ClsLoc_FldInfo Is Nothing) Then
                                        ClsLoc_TextData = ChangeValueType(ClsLoc_FldInfo, ClsLoc_TextData, False)
                                        ClsLoc_FldInfo.SetValue(ClsRef_Header, ClsLoc_TextData)
                                    End If
                                Case NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                                    ' The header checkbox is written only when the slip has a
                                    ' checkbox list.
                                    If Not ClsVal_DKind.Cls_CheckBox Is Nothing Then
                                        Dim ClsLoc_Buff As Object
                                        ' Checked is a Boolean, and ChangeValueType adapts it to
                                        ' the field's own type before SetValue.
                                        ClsLoc_Buff = ClsVal_DKind.Cls_CheckBox(ClsLoc_CtrlItemIndex).SetCheckBox.Checked
                                        ClsLoc_Buff = ChangeValueType(ClsLoc_FldInfo, ClsLoc_Buff, False)
                                        ClsLoc_FldInfo.SetValue(ClsRef_Header, ClsLoc_Buff)
                                    End If
                            End Select
                        End If
                    Next

                    '明細のバッファへの読み込み

                    For ClsLoc_MeisaiIndex As Integer = 0 To myMax - 1
                        ' Rows run to myMax - 1, taken from GetMaxMeisaiCount, not to the array
                        ' length, so ClsRef_Meisai must hold at least myMax row objects. With
                        ' myMax 0, no row is written.
                        For ClsLoc_VariableNo = 0 To ClsLoc_MeisaiItemMaxCount
                            Dim ClsLoc_GetTableInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

                            ' Like the header, the write direction resolves line-item field names
                            ' with IntVal_DataNo rather than myKind.
                            Dim ClsLoc_FieldName As String = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldName(ClsLoc_MeisaiTableNo, ClsLoc_VariableNo, ClsLoc_GetTableInfo, IntVal_DataNo)
                            Dim ClsLoc_CtrlItemIndex As Integer

                            ' The same input filter as for the header applies.
                            If ClsLoc_GetTableInfo.Bln_CtrlDataInput = False Then
                                Continue For
                            Else
                                ClsLoc_CtrlItemIndex = ClsLoc_Meisai_CtrlIndex.Items(ClsLoc_VariableNo)
                                ' This is the same offset as in the read direction. For example,
                                ' position 3 in row 0 with 20 header text boxes is control 23.
                                ClsLoc_CtrlItemIndex = ClsLoc_CtrlItemIndex + (ClsLoc_HeaderTextBoxMaxCount + (ClsLoc_MeisaiTextBoxMaxCount * ClsLoc_MeisaiIndex))
                            End If


                            If String.IsNullOrEmpty(ClsLoc_FieldName) = False Then
                                ' Looked up on the row's own type, as in the read direction.
                                Dim ClsLoc_FldInfo As System.Reflection.FieldInfo = ClsRef_Meisai(ClsLoc_MeisaiIndex).GetType().GetField(ClsLoc_FieldName)
                                Select Case ClsLoc_GetTableInfo.Int_ControlKind
                                    ' In the text box path, a combo selection is written directly.
                                    ' Otherwise the text goes through date, style and type
                                    ' handling.
                                    Case NSD_INPUT_CONTROL_KIND.Kind_TextBox
                                        ' Unlike the header, this path uses Else rather than
                                        ' Continue For, with the same effect.
                                        If ClsLoc_GetTableInfo.Int_Specially_InputStyle And NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue Then
                                            'ComboBoxに選択状態のデータを書き込みする
                                            'コンボボックスの場合一致する数値をSELECTED_ITEM　変数に取得している
                                            ClsLoc_FldInfo.SetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex), CType(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetComboBox.SelectedItem, NSD_PG_CtrlInfo.NSD_PG_HelpList_UseKindInfo).Int_UseKind)

                                        Else
                                            Dim ClsLoc_TextData As Object
                                            ' Taken as Object so that later steps can replace it
                                            ' with Nothing, a number or the Tag.
                                            ClsLoc_TextData = ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text

                                            '日付の文字列データかを調べる
                                            Select Case ClsLoc_GetTableInfo.Txt_InputString
                                                ' The same date rule as for the header applies:
                                                ' valid date text becomes yyyy/MM/dd, and any other
                                                ' text becomes Nothing.
                                                Case NSDTextBox.INPUT_STRING.DateNo
                                                    If Not ClsLoc_TextData Is Nothing Then
                                                        If IsDate(ClsLoc_TextData) = True Then
                                                            '日付型データの場合、日付文字列に変換
                                                            ClsLoc_TextData = Format(CType(ClsLoc_TextData, DateTime), "yyyy/MM/dd")
                                                        Else
                                                            ClsLoc_TextData = Nothing
                                                        End If
                                                    End If
                                            End Select

                                            Select Case ClsLoc_GetTableInfo.Int_Specially_InputStyle
                                                Case NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue
                                                    Dim ClsLoc_Str_controllist As String = ClsLoc_GetTableInfo.Str_ComboBoxContents
                                                    '書き込み時のNothing対応 09.02.18
                                                    If ClsLoc_TextData Is Nothing Then
                                                        ClsLoc_TextData = 0
                                                    ElseIf IsNumeric(ClsLoc_TextData) = True Then
                                                        ClsLoc_TextData = Convert.ToInt32(ClsLoc_TextData)

                                                    End If
                                                Case NSD_INPUT_SPECIALLY_STYLE.Style_SetIDValue
                                                    ' For ID fields the Tag replaces the text. A Tag
                                                    ' that was never set gives Nothing, which the goods
                                                    ' ID check below handles separately.
                                                    ClsLoc_TextData = ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Tag
                                            End Select

                                            ' When the row has no field of this name, nothing is
                                            ' written for this item.
                                            If Not (ClsLoc_FldInfo Is Nothing) Then
                                                '変数データ形式に基づいた値の変換
                                                '商品ＩＤの番号が”０”なら
                                                If ClsVal_DKind.Cls_GoodsIDTextBoxList.IndexOf(ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex)) <> -1 Then
                                                    '書き込み時のNothing対応
                                                    If ClsLoc_TextData Is Nothing Then
                                                        ' A goods ID box with no value, for example an ID
                                                        ' field whose Tag was never set by a lookup, stores
                                                        ' the raw text in both the read-number field and the
                                                        ' goods field without ChangeValueType. The read
                                                        ' direction shows that read number again for a new
                                                        ' row.
                                                        Dim ClsLoc_FldInfo_Goods_GetID As System.Reflection.FieldInfo
                                                        ClsLoc_FldInfo_Goods_GetID = ClsRef_Meisai(ClsLoc_MeisaiIndex).GetType().GetField(CstStrCls_Goods_ReadNo)
                                                        ClsLoc_TextData = ClsVal_DKind.Cls_TextBox(ClsLoc_CtrlItemIndex).SetTextBox.Text
                                                        ClsLoc_FldInfo_Goods_GetID.SetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex), ClsLoc_TextData)
                                                        ClsLoc_FldInfo.SetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex), ClsLoc_TextData)
                                                    Else
                                                        ' A goods ID box that has a value is converted and
                                                        ' stored like any other field.
                                                        ClsLoc_TextData = ChangeValueType(ClsLoc_FldInfo, ClsLoc_TextData, False)
                                                        ClsLoc_FldInfo.SetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex), ClsLoc_TextData)
                                                    End If
                                                Else
                                                    ClsLoc_TextData = ChangeValueType(ClsLoc_FldInfo, ClsLoc_TextData, False)
                                                    ClsLoc_FldInfo.SetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex), ClsLoc_TextData)
                                                End If     '現時点では　商品ＩＤ　と　商品コード　を合体させています
                                                '2006.02.23

                                            End If
                                        End If
                                    ' The row's checkbox state is converted to the field's type
                                    ' and stored. A missing field is skipped.
                                    Case NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                                        'チェックボックスの状態の書き込み
                                        Dim ClsLoc_Buff As Object
                                        ClsLoc_Buff = ClsVal_DKind.Cls_CheckBox(ClsLoc_CtrlItemIndex).SetCheckBox.Checked
                                        '★エラー発生　09.03.29　nyr について
                                        If Not (ClsLoc_FldInfo Is Nothing) Then
                                            ClsLoc_Buff = ChangeValueType(ClsLoc_FldInfo, ClsLoc_Buff, False)
                                            ClsLoc_FldInfo.SetValue(ClsRef_Meisai(ClsLoc_MeisaiIndex), ClsLoc_Buff)
                                        End If
                                End Select
                            End If
                        Next
                    Next
            End Select

            ClsLoc_StrcInfo = Nothing

            ' Leaving here still runs Finally, which restores the culture saved at the start.
            Exit Sub

        Catch Exp As Exception
            ' Any exception ends the copy without being passed to the caller. Controls and fields
            ' already processed keep their new values.
            Exit Sub
        Finally
            ' This runs on a normal exit and after the Catch alike.
            Thread.CurrentThread.CurrentCulture = backupCulture
        End Try
    End Sub

#End Region


End Class
