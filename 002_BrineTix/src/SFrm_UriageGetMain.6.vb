' Sets up every input box of the Hyakaten02 sales slip layout, links each box to its control on
' the form, and builds the order in which the cursor moves between boxes. It sizes
' ClsRef_DKind.Cls_TextBox from field counts in the sales slip table and the sales detail table.
' It fills the header slots first; header-table fields from position 25 onward are shown in the
' footer control group. It then fills the detail slots row by row, at offsets after the header
' block. As it goes, it records in ClsRef_DKind which slot holds each special field (customer,
' close days, tax and amount totals, per-row amounts) so later form code can reach those boxes by
' index. Finally it turns the movement list into per-control move settings and sets the first and
' last stops of the move chain.
Option Strict Off
Option Explicit On

Imports NSD_DenpyoDataInfo
Imports NSDSystemTableWrite
Imports NSDSystemTable
Imports NSDControlMove
Imports NSD_PG_CtrlInfo
Imports ClsSystemMain
Imports ClsSystemMain.NSDtCls_SystemInfo

Imports NSDD_Ctrl
Imports NSDD_Ctrl.NSDD_Ctrl
Imports NSDD_Ctrl.NSDD_Head_Hyakaten02
Imports NSDD_Ctrl.NSDD_Meisai_Hyakaten02
Imports NSDD_Ctrl.NSDD_Footer_Hyakaten02

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects ClsRef_DKind to describe the slip kind being shown. On return, its text box array,
    ''' index lists, detail info and move info describe the Hyakaten02 input boxes. The header loop
    ''' must run before the detail loop because detail slots are placed after the header block.
    ''' InitControl_SetDayPcDateInfo must run after the header loop because it receives the day-box
    ''' slots the loop records. Errors do not reach the caller; they end in the Catch at the bottom.
    ''' </summary>
    Private Sub InitControl_Hyakaten02(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)

        Try
            Dim Cst_ExNo As NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO = NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Hyakaten '専用伝票No
            'DB読込可能なモードの値を指定
            Dim Cst_DB_Kind As Integer = 2
            ' Mode 1 is used only for the movement list fetched near the end. Every field count,
            ' item list, control index and field name lookup uses mode 2.
            Dim Cst_Move_DB_Kind As Integer = 1

            Dim Cst_TbNo_H As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
            Dim Cst_TbNo_M As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
            ' Footer fields of this layout are header-table fields (see header cases 25 to 46), so
            ' the footer table number is Tbl_Unknown. Int_Footer_MaxGyou_C, read for it, is used
            ' only in the capacity sum of the text box array.
            Dim Cst_TbNo_F As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
            Dim Cst_TbNo_Main As NSDSystemTable.TableNo = IntCls_MainHeaderTableNo

            Dim NSDD_HeadCtrl As NSDD_Ctrl.NSDD_Head_Hyakaten02 = NsdD_Head_Hyakaten02
            Dim NSDD_MeisaiCtrl() As NSDD_Ctrl.NSDD_Meisai_Hyakaten02 = Cls_InputMeisai_Hyakaten02

            ' Int_MaxMeisaiCount is the number of detail row control sets on the form. The detail
            ' loop indexes this array by row up to IntCls_MaxMeisaiGyouCount(Cst_DB_Kind) - 1, so
            ' the form must provide at least that many row sets.
            ClsRef_DKind.Int_MaxMeisaiCount = NSDD_MeisaiCtrl.Length

            Dim NSDD_FooterCtrl As NSDD_Ctrl.NSDD_Footer_Hyakaten02 = NsdD_Footer_Hyakaten02

            Dim NSDPgDInfo_Style As ClsSystemMain.NSDPgSystemInfo_DenpyouStyle = New ClsSystemMain.NSDPgSystemInfo_DenpyouStyle
            ' Starts from a default style object and replaces it with the day settings stored for
            ' this header kind when the kind is known. The header loop then writes day-box slot
            ' numbers into it, and it is handed to InitControl_SetDayPcDateInfo after that loop.
            Dim Kind_Header As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND = ClsRef_DKind.Get_DenpyouHeaderKind()
            If Kind_Header <> NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown Then
                NSDPgDInfo_Style = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(Kind_Header)
            End If

            ' The outer, header, detail and footer group boxes are all passed to the form's
            ' fore-color helper before any box is bound.
            Me.InitCtrol_SetForeColorBlack(Me.GB_Hyakaten02)
            Me.InitCtrol_SetForeColorBlack(Me.GB_Head_Hyakaten02)
            Me.InitCtrol_SetForeColorBlack(Me.GB_Meisai_Hyakaten02)
            Me.InitCtrol_SetForeColorBlack(Me.GB_Footer_Hyakaten02)

            ' 47 slots cover header field positions 0 to 46. This is the same range the header
            ' Select handles and the size given below to Int_HeaderTextCtrlIndexList and
            ' Int_FooterTextCtrlIndexList, so header-table text box fields must sit at positions 0
            ' to 46.
            Const Cst_Lbl_Row As Integer = 47
            'ヘッダー部用名称
            Dim Lbl_Header(Cst_Lbl_Row - 1) As System.Collections.ArrayList

            'フッター部用名称
            Const Cst_Lbl_FRow As Integer = 24
            ' 24 slots match detail columns 0 to 23. The detail loop fills this array per column,
            ' and it is passed with M_Index to Set_AddChangeGetTextBox after that loop.
            Dim Lbl_Footer(Cst_Lbl_FRow - 1) As System.Collections.ArrayList

            Const Cst_Lbl_MRow As Integer = 1
            'インデックス列用名称
            Dim Lbl_MeisaiNo(Cst_Lbl_MRow - 1) As System.Collections.ArrayList

            Dim Int_LoopCount_R, Int_LoopCount_C As Integer 'ループカウンタ
            Dim Int_Header_MaxGyou_C As Integer 'ヘッダーの行数全体の項目数
            Dim Int_Footer_MaxGyou_C As Integer 'フッターの行数全体の項目数

            Dim Int_Header_C As Integer '1行の項目数
            Dim Int_Meisai_C, Int_Meisai_MaxGyou_C As Integer '1行の項目数
            Dim Int_Footer_C As Integer '1行の項目数

            Dim Int_PidNo As Integer '移動Index
            Dim J_Index As NSDSystemTableWrite.NSDTableItemIndexInfo
            Dim M_Index As NSDSystemTableWrite.NSDTableItemIndexInfo
            Dim F_Index As NSDSystemTableWrite.NSDTableItemIndexInfo

            Dim J_ItemList As NSDSystemTableWrite.NSDTableItemInputInfo
            Dim M_ItemList As NSDSystemTableWrite.NSDTableItemInputInfo
            Dim F_ItemList As NSDSystemTableWrite.NSDTableItemInputInfo

            Dim NextTxtIndex As Integer
            Dim MaxTxtIndex As Integer

            Dim NSDD_R_Index As NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex 'indexより先に定義
            Dim NSDD_F_Index As NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex 'indexより先に定義

            Dim Ctrl_SetObj As Object = Nothing
            Dim SetCtrl As Object = Nothing

            Dim BlnNext_SetObject As Boolean
            Dim BlnSeikyuS As Boolean

            Dim AryKey() As System.Windows.Forms.Keys
            Dim IntCtrlIndex As Integer
            Dim ReadOnlyMode As Boolean
            Dim BackDColor As Integer

            Dim Blncheck As Boolean
            Dim Cst_Len As Integer
            Dim Cst_SeikyuIndex As Integer
            Dim Cst_NSDTextStyle As NSDTextBox.NSD_TEXT_INPUT_STYLE

            Dim Ctrl_StartText As NSD_PG_CtrlInfo.NSD_PG_TableInfo
            Dim strf As String
            Dim StdIndex As Integer

            Dim Cst_C_Style As NSDTextBox.NSD_TEXT_INPUT_STYLE

            ' The Style_TextBoxCount values are the number of slots in each block: the header
            ' block, one detail row and the footer block. They decide where each block starts in
            ' Cls_TextBox.
            Int_Header_MaxGyou_C = CInt(ClsPub_SystemTableWrite.GetTableFieldMaxCount(Cst_TbNo_H, Cst_DB_Kind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, _
                                                                                              NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal))
            Int_Meisai_MaxGyou_C = CInt(ClsPub_SystemTableWrite.GetTableFieldMaxCount(Cst_TbNo_M, Cst_DB_Kind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, _
                                                                                              NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal))
            Int_Footer_MaxGyou_C = CInt(ClsPub_SystemTableWrite.GetTableFieldMaxCount(Cst_TbNo_F, Cst_DB_Kind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, _
                                                                                              NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal))

            ' The Style_All values act as the highest field position each loop visits, because the
            ' header loop and the detail column counter both run up to them inclusively.
            Int_Header_C = CInt(ClsPub_SystemTableWrite.GetTableFieldMaxCount(Cst_TbNo_H, Cst_DB_Kind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, _
                                                                                          NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal))
            Int_Meisai_C = CInt(ClsPub_SystemTableWrite.GetTableFieldMaxCount(Cst_TbNo_M, Cst_DB_Kind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, _
                                                                                          NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal))
            Int_Footer_C = CInt(ClsPub_SystemTableWrite.GetTableFieldMaxCount(Cst_TbNo_F, Cst_DB_Kind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, _
                                                                                          NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal))

            ' J_ItemList and M_ItemList give each field's control kind by field position. J_Index
            ' and M_Index map a field position to its slot inside its own block, so header slots
            ' are used as they are and detail slots need a row offset added.
            J_ItemList = ClsPub_SystemTableWrite.TbNoIndex(Cst_TbNo_H, Cst_DB_Kind)
            J_Index = ClsPub_SystemTableWrite.TableCtrlIndex(Cst_TbNo_H, Cst_DB_Kind)
            M_ItemList = ClsPub_SystemTableWrite.TbNoIndex(Cst_TbNo_M, Cst_DB_Kind)
            M_Index = ClsPub_SystemTableWrite.TableCtrlIndex(Cst_TbNo_M, Cst_DB_Kind)

            F_ItemList = ClsPub_SystemTableWrite.TbNoIndex(Cst_TbNo_F, Cst_DB_Kind)
            F_Index = ClsPub_SystemTableWrite.TableCtrlIndex(Cst_TbNo_F, Cst_DB_Kind)

            ' Total slots = header block + one detail block per row + footer block. Example: 40
            ' header boxes, 20 per row, 6 rows and 0 footer boxes give 40 + 120 + 0 = 160 slots,
            ' numbered 0 to 159. ReDim without Preserve drops any boxes ClsRef_DKind held before.
            MaxTxtIndex = Int_Header_MaxGyou_C + (Int_Meisai_MaxGyou_C * Me.IntCls_MaxMeisaiGyouCount(Cst_DB_Kind)) + Int_Footer_MaxGyou_C
            ReDim ClsRef_DKind.Cls_TextBox(MaxTxtIndex - 1)

            ' The list is created only when missing, so on a repeat call the new boxes are
            ' appended after whatever it already holds.
            If ClsRef_DKind.Cls_TextBoxList Is Nothing Then ClsRef_DKind.Cls_TextBoxList = New System.Collections.ArrayList
            Int_PidNo = 0
            Ctrl_SetObj = Nothing
            SetCtrl = Nothing
            StdIndex = 0

            ' ReDim takes an upper bound, so each array gets one more element than the number
            ' given. The header list covers positions 0 to Int_Header_C, the day array has three
            ' slots, and both control-index lists have 47 slots.
            ReDim ClsRef_DKind.Int_HeaderTextIndexList(Int_Header_C)
            ReDim ClsRef_DKind.IntCls_SetDay2_TextBoxIndex(2)
            ReDim ClsRef_DKind.Int_HeaderTextCtrlIndexList(46)
            ReDim ClsRef_DKind.Int_FooterTextCtrlIndexList(46)

            'ヘッダー情報の初期化 **************************************************************************
            Me.Init_Calc_HeaderInfo(ClsRef_DKind, 0)

            ' Visits header-table field positions 0 to Int_Header_C in order. Positions that are
            ' not text boxes are skipped without creating a slot. Case Else leaves the whole loop
            ' at the first text box position outside 0 to 46.
            Do While Int_PidNo <= Int_Header_C
                If J_ItemList.Items(Int_PidNo).Int_ControlKind <> NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                    Int_PidNo = Int_PidNo + 1
                    Continue Do
                End If
                ' One list per text box position, created on first use. The lists go to
                ' Set_AddChangeGetTextBox after the loop.
                If Lbl_Header(Int_PidNo) Is Nothing Then Lbl_Header(Int_PidNo) = New System.Collections.ArrayList

                ' Slot of this field inside the header block. The header block starts at slot 0,
                ' so no offset is added.
                NextTxtIndex = J_Index.Items(Int_PidNo)

                Cst_SeikyuIndex = 0
                Cst_NSDTextStyle = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                Blncheck = False 'Activate実行しない

                ' The box must exist in its slot before InitControl_OneTextBox and the With blocks
                ' below use it.
                ClsRef_DKind.Cls_TextBox(NextTxtIndex) = New NSDTextBox

                '基本情報を設定(Texboxのtag値は絶対INDEX（取得時並び順）)
                Me.InitControl_OneTextBox(ClsRef_DKind, NextTxtIndex, Int_PidNo, Cst_DB_Kind, NSDSystemTable.TableNo.Tbl_UriageDenpyou)

                ' TableInfo records the source table and slot. For header boxes StdIndex is still
                ' 0 here; detail boxes later get the slot of their row's first box.
                Ctrl_StartText = New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                Ctrl_StartText.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou '入力テーブル
                Ctrl_StartText.TIndex = NextTxtIndex '相対INDEX
                Ctrl_StartText.StdIndex = StdIndex
                ClsRef_DKind.Cls_TextBox(NextTxtIndex).TableInfo = Ctrl_StartText

                ' Int_HeaderTextIndexList maps field position to slot. The two control-index lists
                ' filled after the Select map a layout control index to slot instead.
                ClsRef_DKind.Int_HeaderTextIndexList(Int_PidNo) = NextTxtIndex

                ' Per-field settings are reset before the Select so that choices made for the
                ' previous field never carry into this one. A case sets NSDD_R_Index for a
                ' header-group control, NSDD_F_Index for a footer-group control, or neither when
                ' it binds a form control directly.
                NSDD_R_Index = -1
                NSDD_F_Index = -1
                IntCtrlIndex = -1
                AryKey = Nothing
                BlnNext_SetObject = False
                BlnSeikyuS = False
                strf = Nothing
                BackDColor = -1
                ReadOnlyMode = False
                SetCtrl = Nothing

                Select Case Int_PidNo
                    ' Positions 0 to 2 bind to controls placed directly on the form. Both group
                    ' indexes stay -1, so the group assignment block after the Select is skipped
                    ' for them. The slip number box is stored by slot and made read-only.
                    Case 0 'Txt_JisyaDenpyouNo
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = Me.Txt_JisyaDenpyouNo
                            .SetLabel = Me.Lbl_DenpyouNo
                            SetObjCtrol(Ctrl_SetObj, Me.GB_Denpyou)
                            .LostFocusDataChange = True
                        End With
                        ClsRef_DKind.IntCls_JisyaDenpyouNo_TextBoxIndex = NextTxtIndex

                        BlnNext_SetObject = True
                        ReadOnlyMode = True
                    ' The customer code box is made read-only and kept in Cls_TextBoxCustomer. Its
                    ' help button is Btn_Write_Customer.
                    Case 1 'Txt_Customer
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = Me.Txt_Customer 'ヘルプ用
                            .SetLabel = Me.Lbl_Customer
                            SetObjCtrol(Ctrl_SetObj, Me.GB_Customer)
                            .LostFocusDataChange = True
                        End With
                        ' BlnCls_SetCustomerHelpList is form-level, so only the first call
                        ' registers the help list with last argument False, binds the help-list
                        ' function key and stores the box in Cls_FKeyInfo_CustomerNo. Later calls
                        ' pass True instead and keep the key binding from the first call.
                        If BlnCls_SetCustomerHelpList = False Then
                            Me.Set_HelpList(ClsRef_DKind, NextTxtIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, _
                                                              NSDSystemTable.TableNo.Tbl_Unknown, Nothing, Me.Btn_Write_Customer, _
                                                              True, True, _
                                                              NSDSystemTable.TableNo.Tbl_Unknown, False)
                            Call Me.SetFKey(ClsRef_DKind.Cls_TextBox(NextTxtIndex), Cls_FKey.Int_Key_HELPList)
                            Cls_FKeyInfo_CustomerNo = ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            BlnCls_SetCustomerHelpList = True
                        Else
                            Me.Set_HelpList(ClsRef_DKind, NextTxtIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, _
                                                              NSDSystemTable.TableNo.Tbl_Unknown, Nothing, Me.Btn_Write_Customer, _
                                                              True, True, _
                                                              NSDSystemTable.TableNo.Tbl_Unknown, True)
                        End If

                        BlnNext_SetObject = True
                        ClsRef_DKind.Cls_TextBoxCustomer = ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                        ReadOnlyMode = True
                    ' The customer name box shares the customer label and group with the code box
                    ' and stays editable. It is kept in Cls_TextBoxCustomerName.
                    Case 2 'Txt_CustomerName
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = Me.Txt_CustomerName '入力項目
                            .SetLabel = Me.Lbl_Customer
                            SetObjCtrol(Ctrl_SetObj, Me.GB_Customer)
                        End With

                        BlnNext_SetObject = True
                        ClsRef_DKind.Cls_TextBoxCustomerName = ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                    Case 3 'Txt_denpyouBi
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_Hiduke
                    Case 4 'Cmb_Sime
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Cmb_Sime
                    ' The billing close box gets a calendar button and the help-list key. Its slot
                    ' becomes the base for day-based automatic calculation and the first element
                    ' of the day pair.
                    Case 5 'Txt_SeikyuSime
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_SeikyuSime
                        Me.Set_DateButton(ClsRef_DKind, NextTxtIndex, NSDD_HeadCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Calendar, NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_SeikyuSime))
                        NSDPgDInfo_Style.IntCls_SetDay_TextBoxIndex = NextTxtIndex '1日基準の自動計算項目用
                        NSDPgDInfo_Style.IntCls_SetDay2_TextBoxIndex(0) = NextTxtIndex

                        ' Int_SeikyuTaisyouDay and Int_TaxTaisyouDay choose which day box is
                        ' checked. A value of 0 selects this box and 1 the box at position 6; for
                        ' tax, 2 selects the footer close day at position 36. Any other value
                        ' leaves the index the style object already had.
                        If NSDPgDInfo_Style.Int_SeikyuTaisyouDay = 0 Then
                            NSDPgDInfo_Style.Int_SeikyuCheckDayIndex = NextTxtIndex
                        End If
                        If NSDPgDInfo_Style.Int_TaxTaisyouDay = 0 Then
                            NSDPgDInfo_Style.Int_TaxCheckDayIndex = NextTxtIndex
                        End If
                        Call Me.SetFKey(ClsRef_DKind.Cls_TextBox(NextTxtIndex), Cls_FKey.Int_Key_HELPList)
                    Case 6 'Txt_KaisyuSime
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_KaisyuSime
                        '自動計算項目対象INDEX
                        Me.Set_DateButton(ClsRef_DKind, NextTxtIndex, NSDD_HeadCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Calendar, NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_KaisyuSime))
                        ' Second element of the day pair whose first element is set at position 5.
                        ' Like position 5, this box also has a calendar button and the help-list
                        ' key.
                        NSDPgDInfo_Style.IntCls_SetDay2_TextBoxIndex(1) = NextTxtIndex

                        'load時にペアから処理
                        If NSDPgDInfo_Style.Int_SeikyuTaisyouDay = 1 Then
                            NSDPgDInfo_Style.Int_SeikyuCheckDayIndex = NextTxtIndex
                        End If
                        If NSDPgDInfo_Style.Int_TaxTaisyouDay = 1 Then
                            NSDPgDInfo_Style.Int_TaxCheckDayIndex = NextTxtIndex
                        End If
                        Call Me.SetFKey(ClsRef_DKind.Cls_TextBox(NextTxtIndex), Cls_FKey.Int_Key_HELPList)
                    Case 7 'Txt_SiharaiSime
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_SiharaiSime
                    Case 8 'Txt_SeikyuKikan
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_SeikyuKikan
                    Case 9 'Txt_KaisyuKikan
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_KaisyuKikan
                    Case 10 'Txt_SiharaiKikan
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_SiharaiKikan
                    Case 11 'Txt_ZenkaiSeikyuDaka
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_ZenkaiSeikyuDaka
                    Case 12 'Txt_ZenkaiKaisyuGaku
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_ZenkaiKaisyuGaku
                    Case 13 'Txt_ZenkaiSiharaiGaku
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_ZenkaiSiharaiGaku
                    Case 14 'Txt_ZengetuTyousei
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_ZengetuTyousei
                    Case 15 'Txt_KesikomiGaku
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_KesikomiGaku
                    ' Position 24 is listed out of order. Select Case matches by value, so its
                    ' place in the list changes nothing.
                    Case 24 'Txt_KurikosiZangaku
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_KurikosiZangaku
                    Case 16 'Txt_TourokuBi
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_TourokuBi
                    Case 17 'Txt_KousinBi
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_KousinBi
                    Case 18 'Txt_KenmeiBi
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_KenmeiBi
                    Case 19 'Txt_SiwakeKigou
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_SiwakeKigou
                    Case 20 'Txt_Siwakekikan
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_Siwakekikan
                    Case 21 'Txt_Hituyoukabarai2
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_Hituyoukabarai2
                    Case 22 'Txt_Kabarai
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_Kabarai

                    Case 23 'Txt_SeikyuBunr
                        NSDD_R_Index = NSDD_Ctrl.NSDD_Head_Hyakaten02.NSDCtrlIndex.Txt_SeikyuBunr

                    ' Positions 25 onward are header-table fields shown in the footer control
                    ' group, so they set NSDD_F_Index instead of NSDD_R_Index.
                    Case 25 'Lbl_HatyuuSyaSyatyou_Juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Lbl_HatyuuSyaSyatyou_Juice
                    Case 26 'Lbl_HatyuuSyaMotsyatyou_Juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Lbl_HatyuuSyaMotsyatyou_Juice
                    ' The quantity total is shown with one decimal place. BlnSeikyuS turns on
                    ' comma formatting and conversion on focus loss below. SetCtrl adds the detail
                    ' order-quantity column label as a second label.
                    Case 28 'txt_HatyuSyaSyousai1_juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_HatyuSyaSyousai1_juice

                        BlnSeikyuS = True
                        strf = "#,0.0"

                        SetObjCtrol(SetCtrl, Me.Lbl_Hyakaten02_HatyuuSuu)

                    ' The correction quantity total keeps the default format because BlnSeikyuS
                    ' stays False. The detail correction-quantity label is added as a second
                    ' label.
                    Case 29 'txt_hatyuusyasu_juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_hatyuusyasu_juice
                        SetObjCtrol(SetCtrl, Me.Lbl_Hyakaten02_TeiseiSuu)

                    ' Positions 30 to 35 are whole-number money boxes. Each stores its slot in a
                    ' ClsRef_DKind tax field so tax code can reach the box by index instead of by
                    ' control.
                    Case 30 'Txt_ZeiGokei_Juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Txt_ZeiGokei_Juice
                        BlnSeikyuS = True
                        strf = "#,0"
                        ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_1 = NextTxtIndex

                    Case 31 'Txt_ZeiGaku_Juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Txt_ZeiGaku_Juice
                        BlnSeikyuS = True
                        strf = "#,0"
                        ClsRef_DKind.IntCls_TaxDispIndex = NextTxtIndex

                    Case 32 'Txt_KazeizeikomiGokei_Juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Txt_KazeizeikomiGokei_Juice
                        BlnSeikyuS = True
                        strf = "#,0"
                        ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_2 = NextTxtIndex

                    Case 33 'Txt_FazeizeikomiGaku_Juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Txt_FazeizeikomiGaku_Juice
                        BlnSeikyuS = True
                        strf = "#,0"
                        ClsRef_DKind.IntCls_HeaderTaxMoneyIndex2_1 = NextTxtIndex

                    Case 34 'Txt_FazeiKazeizeikomiGokei_Juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Txt_FazeiKazeizeikomiGokei_Juice
                        BlnSeikyuS = True
                        strf = "#,0"
                        ClsRef_DKind.IntCls_TaxCutDispIndex = NextTxtIndex

                    Case 35 'Txt_FazeiFazeizeikomiGaku_Juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Txt_FazeiFazeizeikomiGaku_Juice
                        BlnSeikyuS = True
                        strf = "#,0"
                        ClsRef_DKind.IntCls_HeaderTaxMoneyIndex2_2 = NextTxtIndex

                    Case 27 'Txt_Kaisyu_Juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Txt_Kaisyu_Juice
                    ' The footer close day box gets a calendar button and the help-list key, and
                    ' is stored as Int_SeikyuDayIndex. It also becomes the tax check box when
                    ' Int_TaxTaisyouDay is 2.
                    Case 36 'txt_simebi_juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_simebi_juice
                        Me.Set_DateButton(ClsRef_DKind, NextTxtIndex, NSDD_FooterCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Calendar, NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_simebi_juice))
                        NSDPgDInfo_Style.Int_SeikyuDayIndex = NextTxtIndex

                        If NSDPgDInfo_Style.Int_TaxTaisyouDay = 2 Then
                            NSDPgDInfo_Style.Int_TaxCheckDayIndex = NextTxtIndex
                        End If

                        'load時にペアから処理
                        Call Me.SetFKey(ClsRef_DKind.Cls_TextBox(NextTxtIndex), Cls_FKey.Int_Key_HELPList)
                    ' Positions 37 to 42 store their slots in the header cost and price amount
                    ' index fields, three of each.
                    Case 37 'txt_genkagaku_sum_grss_juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_genkagaku_sum_grss_juice
                        ClsRef_DKind.IntCls_Header_TaxGenkaKin1_Index = NextTxtIndex
                    Case 38 'txt_baikagaku_sum_grss_juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_baikagaku_sum_grss_juice
                        ClsRef_DKind.IntCls_Header_TaxGenkaKin2_Index = NextTxtIndex
                    Case 39 'txt_arari_juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_arari_juice
                        ClsRef_DKind.IntCls_Header_TaxGenkaKin3_Index = NextTxtIndex
                    Case 40 'txt_zeiarari8_juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_zeiarari8_juice
                        ClsRef_DKind.IntCls_Header_TaxBaikaKin1_Index = NextTxtIndex
                    Case 41 'txt_zeiarari10_juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_zeiarari10_juice
                        ClsRef_DKind.IntCls_Header_TaxBaikaKin2_Index = NextTxtIndex
                    Case 42 'txt_juice_juice
                        NSDD_F_Index = NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.txt_juice_juice
                        ClsRef_DKind.IntCls_Header_TaxBaikaKin3_Index = NextTxtIndex
                    ' Positions 43 to 46 convert the position number directly to the footer
                    ' control index, so each uses the same number on both sides.
                    Case 43
                        NSDD_F_Index = CType(43, NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex)
                    Case 44
                        NSDD_F_Index = CType(44, NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex)
                    Case 45
                        NSDD_F_Index = CType(45, NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex)
                    Case 46
                        NSDD_F_Index = CType(46, NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex)
                    ' The first text box position with no case ends the header loop instead of
                    ' being skipped, so later header fields get no box.
                    Case Else
                        Exit Do
                End Select
                ' No case sets both indexes, so each field takes at most one of the two branches.
                ' The header branch is checked first.
                If NSDD_R_Index <> -1 Then
                    'ヘッダ部項目割当 *********************************************************************
                    With ClsRef_DKind.Cls_TextBox(NextTxtIndex)

                        .SetTextBox = NSDD_HeadCtrl.Ctrl_Txt(NSDD_R_Index)
                        If IntCtrlIndex <> -1 Then
                            .SetComboBox = NSDD_HeadCtrl.Ctrl_Cmb(IntCtrlIndex)
                            .SelectKeyCodes = AryKey 'キーコードを渡す（エンターキー移動）
                        End If
                        .SetLabel = NSDD_HeadCtrl.Ctrl_Label(NSDD_R_Index)

                        ' The comma flag and format string are always written, so fields without a
                        ' money case get False and Nothing.
                        .MoneySetKanma = BlnSeikyuS
                        .MoneyChangeFormat = strf

                        If BlnSeikyuS = True Then
                            .LostFocusDataChange = True
                        End If
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Head_Hyakaten02)

                    End With
                    If BackDColor <> -1 Then
                        ClsRef_DKind.Cls_TextBoxDenpyouSubKind = ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                    End If
                    ' Indexed by the header control index, which must stay within 0 to 46 for the
                    ' 47-slot array sized above.
                    ClsRef_DKind.Int_HeaderTextCtrlIndexList(NSDD_R_Index) = NextTxtIndex

                ElseIf NSDD_F_Index <> -1 Then
                    'フッタ部項目割当***********************************************************************
                    With ClsRef_DKind.Cls_TextBox(NextTxtIndex)

                        .SetTextBox = NSDD_FooterCtrl.Ctrl_Txt(NSDD_F_Index)
                        If IntCtrlIndex <> -1 Then
                            .SetComboBox = NSDD_FooterCtrl.Ctrl_Cmb(IntCtrlIndex)
                            .SelectKeyCodes = AryKey 'キーコードを渡す（エンターキー移動）
                        End If
                        .SetLabel = NSDD_FooterCtrl.Ctrl_Label(NSDD_F_Index)

                        .MoneySetKanma = BlnSeikyuS
                        .MoneyChangeFormat = strf

                        If BlnSeikyuS = True Then
                            .LostFocusDataChange = True
                        End If
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Footer_Hyakaten02)

                    End With
                    ' Indexed by the footer control index. Positions 43 to 46 land on the same
                    ' indexes 43 to 46.
                    ClsRef_DKind.Int_FooterTextCtrlIndexList(NSDD_F_Index) = NextTxtIndex
                End If

                'ラベルのセット*************************************************************************

                If Ctrl_SetObj IsNot Nothing Then
                    'ラベルリスト引渡し
                    ClsRef_DKind.Cls_TextBox(NextTxtIndex).AddLabelCtrl(Ctrl_SetObj, False)
                End If
                ' SetCtrl holds a second label only for positions 28 and 29. It is cleared before
                ' the Select on every header pass.
                If SetCtrl IsNot Nothing Then
                    'ラベルリスト引渡し
                    ClsRef_DKind.Cls_TextBox(NextTxtIndex).AddLabelCtrl(SetCtrl, False)
                End If

                'オブジェクト*************************************************************************

                Me.InitControl_OneTextBoxItem(ClsRef_DKind, NextTxtIndex, Int_PidNo, J_ItemList, Blncheck)

                'コレクションリストへ追加*******************************************************
                ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(NextTxtIndex))

                '匿名情報*****************************************************************************
                Call Me.InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(NextTxtIndex))
                '**************************************************************************************

                'ユーザー情報
                Me.InitControl_SetCommonTextBoxInfo(ClsRef_DKind, BlnNext_SetObject, NextTxtIndex)

                ' Read-only boxes get a light grey background: the slip number, the customer code,
                ' and each row's goods ID. RGB returns an OLE color value, which FromOle turns
                ' into a Color.
                If ReadOnlyMode Then
                    With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                        .SetTextBox.ReadOnly = True
                        .SetTextBox.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(241, 241, 241))
                    End With
                End If
                ' Advanced after every processed field; skipped positions advance before their
                ' Continue.
                Int_PidNo = Int_PidNo + 1 'カウントアップ
            Loop

            ' Runs once, after every header box exists, with the header label lists and the header
            ' slot map.
            Me.Set_AddChangeGetTextBox(ClsRef_DKind, Lbl_Header, J_Index)

            '**********************************************************************************************
            ''伝票の各項目に前に入力されていた、又はシステムの基本値とかをセットする関数をコール
            Me.InitControl_SetDayPcDateInfo(ClsRef_DKind, NSDPgDInfo_Style)

            ' Slots of the current row's order-quantity and correction-quantity boxes. Both reset
            ' at column 0 of each row, so a row is never paired with the previous row's boxes.
            Dim BefTeiseiIndex As Integer = -1
            Dim BefBaikaSuuIndex As Integer = -1

            ' Int_PidNo now only counts detail passes, continuing past the header positions.
            ' MaxTxtIndex is reused as the header block size, which the move section uses as the
            ' start of the detail block.
            Int_PidNo = Int_Header_C + 1
            Int_LoopCount_C = 0
            Int_LoopCount_R = 0
            MaxTxtIndex = Int_Header_MaxGyou_C

            ' Called with the row count and the highest column before the loop writes per-row
            ' values such as Int_MeisaiTextIndexList and the detail tax index arrays.
            Me.InitControl_MeisaiReDim(ClsRef_DKind, Me.IntCls_MaxMeisaiGyouCount(Cst_DB_Kind), Int_Meisai_C)

            ' A new detail info object on each call, sized by the row count. The loop registers
            ' each row's first, row-number, input-start and last boxes in it.
            ClsRef_DKind.Cls_MeisaiInfo = New NSD_DenpyoDataInfo.NSD_DenpyouMeisaiCtrlInfo(Me.IntCls_MaxMeisaiGyouCount(Cst_DB_Kind))
            If ClsRef_DKind.Cls_GoodsIDTextBoxList Is Nothing Then ClsRef_DKind.Cls_GoodsIDTextBoxList = New System.Collections.ArrayList

            ' Runs (Int_Meisai_C + 1) x rows times, one pass per column per row. Example: with
            ' Int_Meisai_C = 23 and 6 rows, Int_PidNo runs from Int_Header_C + 1 to Int_Header_C +
            ' 144, giving 144 passes.
            Do While Int_PidNo <= Int_Header_C + ((Int_Meisai_C + 1) * Me.IntCls_MaxMeisaiGyouCount(Cst_DB_Kind))

                ' Once the column counter passes the last column, it goes back to 0 and the row
                ' advances. This check comes before the skip test, so skipped fields also wrap
                ' rows correctly.
                If Int_LoopCount_C > Int_Meisai_C Then '1行単位の数値をループカウント
                    '改行
                    Int_LoopCount_C = 0
                    Int_LoopCount_R = Int_LoopCount_R + 1
                End If

                ' Fields that are not text boxes still advance both counters, which keeps row and
                ' column in step with Int_PidNo.
                If M_ItemList.Items(Int_LoopCount_C).Int_ControlKind <> NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then

                    Int_PidNo = Int_PidNo + 1
                    Int_LoopCount_C = Int_LoopCount_C + 1

                    Continue Do
                End If

                ' One list per detail column, created on first use and shared by that column in
                ' every row.
                If Lbl_Footer(Int_LoopCount_C) Is Nothing Then Lbl_Footer(Int_LoopCount_C) = New System.Collections.ArrayList

                NextTxtIndex = M_Index.Items(Int_LoopCount_C)
                ' Slot = slot within a row + header block size + row number x row block size.
                ' Example: slot 5 within the row, 40 header slots, 20 per row and row 2 give 5 +
                ' 40 + 40 = 85.
                NextTxtIndex = NextTxtIndex + (Int_Header_MaxGyou_C + (Int_Meisai_MaxGyou_C * Int_LoopCount_R))

                Cst_Len = 0
                Cst_C_Style = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                BlnNext_SetObject = False
                ClsRef_DKind.Cls_TextBox(NextTxtIndex) = New NSDTextBox

                '基本情報を設定(Texboxのtag値は絶対INDEX（取得時並び順）)
                Me.InitControl_OneTextBox(ClsRef_DKind, NextTxtIndex, Int_LoopCount_C, Cst_DB_Kind, NSDSystemTable.TableNo.Tbl_UriageMeisai)

                ' Every box in a row stores the slot of that row's column 0 box as StdIndex.
                If Int_LoopCount_C = 0 Then
                    StdIndex = NextTxtIndex
                End If

                Ctrl_StartText = New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                Ctrl_StartText.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                Ctrl_StartText.TIndex = NextTxtIndex '相対INDEX
                Ctrl_StartText.StdIndex = StdIndex

                ClsRef_DKind.Cls_TextBox(NextTxtIndex).TableInfo = Ctrl_StartText

                ' Maps row and column to the slot, which is the same number the move section
                ' derives for that field.
                ClsRef_DKind.Int_MeisaiTextIndexList(Int_LoopCount_R, Int_LoopCount_C) = NextTxtIndex

                ' Reset on every pass. Only the goods ID column sets ReadOnlyMode, and every
                ' detail box is handed the detail group through Ctrl_SetObj.
                IntCtrlIndex = -1
                ReadOnlyMode = False
                SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                ' Each case sets IntCtrlIndex equal to the column and binds that row's text box at
                ' the same index. Case Else ends the whole loop at the first text box column above
                ' 23.
                Select Case Int_LoopCount_C
                    ' Column 0 starts a new row, so the pairing slots are cleared here and the box
                    ' is registered as the row's first box.
                    Case 0 '明細No
                        BefTeiseiIndex = -1
                        BefBaikaSuuIndex = -1

                        IntCtrlIndex = 0
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                        End With
                        ClsRef_DKind.Cls_MeisaiInfo.SetStartText(Int_LoopCount_R, NextTxtIndex, ClsRef_DKind.Cls_TextBox(NextTxtIndex))

                    ' Registered as the row's row-number box.
                    Case 1 '行No
                        IntCtrlIndex = 1

                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                        End With
                        ClsRef_DKind.Cls_MeisaiInfo.SetGyouNoText(Int_LoopCount_R, ClsRef_DKind.Cls_TextBox(NextTxtIndex))
                    ' The goods ID column is read-only and is registered as the row's input start.
                    ' It opens the goods help list (goods table with the unit price table) through
                    ' the row's help button and the help-list key, and it is collected in
                    ' Cls_GoodsIDTextBoxList.
                    Case 2 '商品ID*******************************************************************************
                        IntCtrlIndex = 2

                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)

                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .SetLabel = Me.Lbl_Hyakaten02_GoodsNo

                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                        ClsRef_DKind.Cls_MeisaiInfo.SetInputStartText(Int_LoopCount_R, ClsRef_DKind.Cls_TextBox(NextTxtIndex))

                        Call Me.Set_HelpList(ClsRef_DKind, NextTxtIndex, NSDSystemTable.TableNo.Tbl_GoodsCommonInfo, _
                                                    NSDSystemTable.TableNo.Tbl_Tanka, Nothing, NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Helplist, NSDD_Ctrl.NSDD_Meisai_Hyakaten02.NSDCtrlIndex.Txt_GoodsNo) _
                                                    , True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)

                        Call Me.SetFKey(ClsRef_DKind.Cls_TextBox(NextTxtIndex), Cls_FKey.Int_Key_HELPList)

                        ReadOnlyMode = True
                        ClsRef_DKind.Cls_GoodsIDTextBoxList.Add(ClsRef_DKind.Cls_TextBox(NextTxtIndex))
                    Case 3 '商品CODE*******************************************************************************
                        IntCtrlIndex = 3
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .SetLabel = Me.Lbl_Hyakaten02_SyouhinCode
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                    Case 4 '商品名*******************************************************************************
                        IntCtrlIndex = 4
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .SetLabel = Me.Lbl_Hyakaten02_HinName
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)
                    ' The order quantity is shown with one decimal place. Its slot is kept for
                    ' InitControl_SetTeiseiSuu.
                    Case 5 '発注数
                        IntCtrlIndex = 5
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0.0"
                            .SetLabel = Me.Lbl_Hyakaten02_HatyuuSuu
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                        BefBaikaSuuIndex = NextTxtIndex

                    Case 6 '単位
                        IntCtrlIndex = 6
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .SetLabel = Me.Lbl_Hyakaten02_Unit
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                    Case 7 '訂正数
                        IntCtrlIndex = 7
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .SetLabel = Me.Lbl_Hyakaten02_TeiseiSuu
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                        ' Once this slot and the order-quantity slot are both set, both belong to
                        ' the same row. InitControl_SetTeiseiSuu receives the pair on every pass,
                        ' including passes where one slot is still -1.
                        BefTeiseiIndex = NextTxtIndex
                    Case 8 '荷姿**********************************************************************
                        IntCtrlIndex = 8
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .SetLabel = Me.Lbl_Hyakaten02_Syougou
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)


                    ' The cost unit price uses two decimal places. The money columns after it use
                    ' whole numbers.
                    Case 9 '原価単価
                        IntCtrlIndex = 9
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0.00"
                            .SetLabel = Me.Lbl_Hyakaten02_GenkaTanka

                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)


                    ' Columns 10, 11, 13 and 14 store their slot in the ClsRef_DKind detail tax
                    ' index arrays, indexed by row.
                    Case 10 '訂正　原価金額
                        IntCtrlIndex = 10
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Me.Lbl_Hyakaten02_TeiseiGenkaKin
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                        ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_2(Int_LoopCount_R) = NextTxtIndex

                    Case 11 '原価金額
                        IntCtrlIndex = 11
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Me.Lbl_Hyakaten02_GenkaKin
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                        ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_1(Int_LoopCount_R) = NextTxtIndex

                    Case 12 '売価単価
                        IntCtrlIndex = 12
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Me.Lbl_Hyakaten02_BaikaTanka
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)
                    Case 13 '訂正　売価金額
                        IntCtrlIndex = 13
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Me.Lbl_Hyakaten02_TeiseiBaikaKin
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                        ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex2_1(Int_LoopCount_R) = NextTxtIndex

                    Case 14 '売価金額
                        IntCtrlIndex = 14
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Me.Lbl_Hyakaten02_BaikaKin
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                        ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex2_2(Int_LoopCount_R) = NextTxtIndex

                    Case 15 '備考
                        IntCtrlIndex = 15
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                            .SetLabel = Me.Lbl_Hyakaten02_Bikou
                        End With
                        SetObjCtrol(Ctrl_SetObj, Me.GB_Meisai_Hyakaten02)

                    ' Columns 16 to 22 only bind the text box, with no label or format.
                    Case 16 '内税率
                        IntCtrlIndex = 16
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)

                        End With

                    Case 17 '外税率
                        IntCtrlIndex = 17
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)

                        End With

                    Case 18 '単価改訂日
                        IntCtrlIndex = 18
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)

                        End With

                    Case 19 '営業部Code
                        IntCtrlIndex = 19
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)

                        End With

                    Case 20 '従業者Code
                        IntCtrlIndex = 20
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)

                        End With

                    Case 21 '取込伝票番号
                        IntCtrlIndex = 21
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)

                        End With

                    Case 22 '取込伝票行
                        IntCtrlIndex = 22
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)

                        End With

                    ' Registered as the row's last box.
                    Case 23 '行最終スイッチ
                        IntCtrlIndex = 23
                        With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                            .SetTextBox = NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                        End With

                        ClsRef_DKind.Cls_MeisaiInfo.SetEndText(Int_LoopCount_R, NextTxtIndex, ClsRef_DKind.Cls_TextBox(NextTxtIndex))

                    Case Else
                        Exit Do
                End Select

                ' Enabled comes from the detail table settings for this column. Visible takes
                ' whatever Bln_VisibleAndEnabled holds after the call, which is True unless the
                ' call changes it.
                Dim Bln_VisibleAndEnabled As Boolean = True
                With NSDD_MeisaiCtrl(Int_LoopCount_R).Ctrl_Txt(IntCtrlIndex)
                    .Enabled = ClsPub_SystemTableWrite.IsDenpyouInputTextBox(Cst_TbNo_M, Int_LoopCount_C, 0 _
                                                                             , Bln_VisibleAndEnabled, -1)
                    .Visible = Bln_VisibleAndEnabled
                End With

                '*******************************************
                'ラベルのセット
                If Ctrl_SetObj IsNot Nothing Then
                    'ラベルリスト引渡し
                    ClsRef_DKind.Cls_TextBox(NextTxtIndex).AddLabelCtrl(Ctrl_SetObj, False)
                End If
                If SetCtrl IsNot Nothing Then
                    'ラベルリスト引渡し
                    ClsRef_DKind.Cls_TextBox(NextTxtIndex).AddLabelCtrl(SetCtrl, False)
                End If


                '*******************************************

                Me.InitControl_OneTextBoxItem(ClsRef_DKind, NextTxtIndex, Int_LoopCount_C, M_ItemList, BlnNext_SetObject)

                'コレクションリストへ追加*******************************************************
                ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(NextTxtIndex))

                '匿名情報*****************************************************************************
                Call Me.InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(NextTxtIndex))
                '**************************************************************************************

                Me.InitControl_SetTeiseiSuu(ClsRef_DKind, BefTeiseiIndex, BefBaikaSuuIndex)


                ' Same grey read-only look as in the header loop. In the detail loop only the
                ' goods ID column reaches this.
                If ReadOnlyMode Then
                    With ClsRef_DKind.Cls_TextBox(NextTxtIndex)
                        .SetTextBox.ReadOnly = True
                        .SetTextBox.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(241, 241, 241))
                    End With
                End If

                ' Both counters advance together. The row change happens at the top of the next
                ' pass.
                Int_PidNo = Int_PidNo + 1 'カウントアップ
                Int_LoopCount_C = Int_LoopCount_C + 1 'カウントアップ
            Loop

            ' Runs once, after all detail rows, with the per-column lists and the detail slot map.
            Me.Set_AddChangeGetTextBox(ClsRef_DKind, Lbl_Footer, M_Index)

            ' Both objects are created only when missing, so an existing move info object is
            ' reused and extended.
            If ClsRef_DKind.Cls_CtrlMoveInfo Is Nothing Then ClsRef_DKind.Cls_CtrlMoveInfo = New NSDControlMove.NSD_C_MoveInfo
            If ClsRef_DKind.Cls_CtrlList Is Nothing Then ClsRef_DKind.Cls_CtrlList = New System.Collections.ArrayList

            ' One settings object is filled and passed to InitControl_SetDenpyouCtrlInfo for every
            ' entry of the move list. Its Cls_DKind stays the same throughout.
            Dim MoveCtrlInfo As SFrm_UriageGetMain.NSD_PG_DenpyouCtrlSettingInfo
            MoveCtrlInfo = New SFrm_UriageGetMain.NSD_PG_DenpyouCtrlSettingInfo

            MoveCtrlInfo.Cls_DKind = ClsRef_DKind
            'ヘッダー移動用数値作成*****************************
            Dim MoveInfo As NSDControlMove.NSD_CM_MoveInfo_List = ClsPub_SystemTableWrite.DenpyouMeisaiMoveInfo(NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Hyakaten, NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage, Cst_Move_DB_Kind)
            Dim IntArray As Integer()
            Dim Int_Index As Integer
            Dim Int_N_TbNo As NSDSystemTable.TableNo
            Dim FieldInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo
            Dim CM_Info As NSDControlMove.NSD_CM_MoveInfo
            Dim Int_SetIndex As Integer
            Dim TIndex, Num As Integer

            ' Counts how often each detail slot number has appeared in the move list, so the nth
            ' appearance is placed in detail row n-1. It is indexed by the slot within a row.
            ReDim IntArray(Int_Meisai_C)

            For Int_Index = 0 To MoveInfo.List.Length - 1
                FieldInfo = Nothing
                CM_Info = MoveInfo.List(Int_Index)
                Int_N_TbNo = NSDSystemTable.TableNo.Tbl_Unknown
                TIndex = CM_Info.IntCls_IndexNo
                ' Footer entries use the header table because this layout's footer fields are
                ' header-table fields.
                Select Case CM_Info.IntCls_HeaderMeisaiStyle
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header
                        Int_N_TbNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                        Int_N_TbNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                        Int_N_TbNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                End Select
                ' Reads the field's control kind and skip group, using mode 2.
                ClsPub_SystemTableWrite.GetTableFieldName(Int_N_TbNo, TIndex, FieldInfo, Cst_DB_Kind)
                Num = 0
                With MoveCtrlInfo
                    Int_SetIndex = 0
                    Select Case CM_Info.IntCls_HeaderMeisaiStyle
                        ' Header and footer entries take their slot straight from J_Index, with no
                        ' offset.
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header, NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                            Int_SetIndex = J_Index.Items(TIndex)
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                            Int_SetIndex = M_Index.Items(TIndex)
                            ' Example: slot 5 within a row, a 40-slot header block and a 20-slot
                            ' row. On its third appearance IntArray(5) is 3, so Num = 3 and the
                            ' slot is 5 + 40 + 2 x 20 = 85, the slot the detail loop gave that
                            ' field in row 2.
                            IntArray(Int_SetIndex) += 1
                            Num = IntArray(Int_SetIndex)
                            Int_SetIndex = Int_SetIndex + (MaxTxtIndex + (IntArray(Int_SetIndex) - 1) * Int_Meisai_MaxGyou_C)
                    End Select
                    ' Text box fields set the text box index and check box fields set the check
                    ' box index. For any other control kind, neither style nor index is written
                    ' for this entry.
                    Select Case FieldInfo.Int_ControlKind
                        Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox
                            .Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_TextBox
                            .Int_TxtBoxIndex = Int_SetIndex
                        Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                            .Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_CheckBox
                            .Int_CheckBoxIndex = Int_SetIndex
                    End Select
                    ' No tab page is used. The skip group and source field position come from the
                    ' table field info and the move entry.
                    .Ctrl_TabPage = Nothing
                    .Int_SkipGroupNo = FieldInfo.Int_SkipGroupNo
                    .Int_SIndex = CM_Info.IntCls_IndexNo
                End With
                ' The after-move count and the move entry go with the settings. Num (0 for header
                ' and footer entries) tells InitControl_SetDenpyouCtrlInfo which appearance this
                ' is.
                MoveCtrlInfo.Int_AfterMoveCount1 = CM_Info.IntCls_AfterMoveCount
                MoveCtrlInfo.Cls_CM_MInfo = CM_Info
                Me.InitControl_SetDenpyouCtrlInfo(MoveCtrlInfo, FieldInfo, Num)
            Next

            ' Moving back before the first control lands on the slip number box, and moving past
            ' the last control lands on the end panel.
            With ClsRef_DKind.Cls_CtrlMoveInfo
                .Cls_FirstBeforeCtrl = Me.Txt_JisyaDenpyouNo
                .Cls_LastNextCtrl = Me.P_End_Hyakaten02
                .BlnCls_LastNextCtrl_MoveAndReturn = True
            End With
            ' Called only after every move entry has been registered.
            MoveCtrlInfo.Cls_DKind.Cls_CtrlMoveInfo.SetSkipList()

            '*****************************************************************
            '移動用データの作成　ここまで***********************************************************************
        Catch ex As Exception
            ' The error message is shown in a box owned by this form unless a command run is
            ' active; in that case the error is dropped without a message.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub

End Class
