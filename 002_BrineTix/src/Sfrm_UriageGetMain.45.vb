' Switches the form to another slip held in the current kind's read-data list when the read-number
' spinner changes, after first saving what is on screen back into that list. The chosen slip
' decides which kind is selected in the combo box. The controls are then reset, and the slip's
' header and detail lines are copied into them. Missing goods numbers, partner codes and per-line
' tax kinds are looked up in the goods and customer master files. The customer record then sets
' the calculation and rounding settings, the receivables display and the edit style, and for the
' D_Hyakaten02 kind the two tax display flags. Finally the slip's record numbers and change counts
' are kept in form fields for the next write.
Option Strict Off
Option Explicit On

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------
    '　機能：表示データ読込番号変更処理
    '　引数：なし
    '　戻値：なし
    '---------------------------------------------------------------
    Private Sub NUD_ReadData_ValueChanged_Sub()
        ' Spinner values are one-based, so value 1 shows the buffered slip at index 0. Any
        ' exception goes to the Catch at the end, which stops the method where it is, so controls
        ' filled before the failure keep their values.
        Try
            Dim Cls_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo    '伝票種類コントロール管理情報
            Dim Cls_DenpyouInfo As NSD_PG_OneReadDenpyouInfo
            Dim dt_NowDate As Date
            Dim i_FileIndex As Integer
            Dim int64_CustomerID As Long                                'データベースの顧客ID
            Dim int64_GoodsID() As Long                                   'データベースの商品ID
            Dim i_Kind As Integer
            Dim str_CustomerLinkNo As String
            Dim str_CustomerName As String
            Dim i_CodeF As Integer
            Dim i_CodeE As Integer
            Dim Cls_NSDataFile_Goods As NSDDataFile.NSD_DataFileInfo

            Dim i_GoodsFileIndex As Integer                             '商品情報取得用
            Dim int64_Goods_ReadDataID As Long                                          '商品情報取得用
            Dim obj_ReadData As Object
            Dim obj_PartnerData As Object
            Dim Cls_NSDataFile_Customer As NSDDataFile.NSD_DataFileInfo
            Dim Cls_PartnerTextBox As NSDTextBox
            Dim str_linkLabelDispCode As String
            Dim str_linkLabelDispName As String
            Dim i_Cnt As Integer
            Dim obj_CustomerData As Object()
            Dim str_CustomerTax1 As String
            Dim str_CustomerTax2 As String
            Dim Cls_CustomerHyakaten02_NSDataFile As NSDDataFile.NSD_DataFileInfo
            Dim obj_CustomerHyakaten02 As Object

            ' Zero-based position in Cls_DKind.Cls_ReadData, one less than the spinner value.
            Dim i_nudReadDataNo As Integer
            Dim i_MeisaiCount As Integer

            ' Cleared before the range checks, so an out-of-range spinner value leaves the flag
            ' False. It is set from the chosen slip only once the index is known to be valid.
            BlnCls_GetDataFlag = False

            '現在の伝票種類情報を取得する
            Cls_DKind = Cls_NowDenpyouKind

            '読込番号が０の場合、何もしない
            i_nudReadDataNo = NUD_ReadData.Value - 1
            ' A value of 0 gives index -1 and returns. With two buffered slips, a value of 3 gives
            ' index 2, which is past Count - 1 = 1, and also returns. Neither exit saves the shown
            ' data or changes the buttons.
            If i_nudReadDataNo < 0 Then
                Exit Sub
            ElseIf Cls_DKind.Cls_ReadData.Count - 1 < i_nudReadDataNo Then
                Exit Sub
            End If

            ' The arrow buttons follow the spinner bounds. With Minimum 1 and Maximum 5, value 1
            ' disables left and enables right, value 5 does the reverse, and any value in between
            ' enables both.
            If NUD_ReadData.Value = NUD_ReadData.Minimum Then
                'ミニマムの場合、左ボタンを無効にする
                Btn_DLeft.Enabled = False
            Else
                '左ボタンを有効にする
                Btn_DLeft.Enabled = True
            End If

            If NUD_ReadData.Value = NUD_ReadData.Maximum Then
                'マックスの場合、右ボタンを無効にする
                Btn_DRight.Enabled = False
            Else
                '右ボタンを有効にする
                Btn_DRight.Enabled = True
            End If


            '表示しているデータを読込データ欄に保存する
            SetDispDataToBuffer(Cls_DKind)

            ' SetDispDataToBuffer runs before this fetch, while IntCls_BeforeNUDReadDataNo still
            ' holds the earlier index. The new index is stored only after the save.
            Cls_DenpyouInfo = Cls_DKind.Cls_ReadData(i_nudReadDataNo)

            'インデックス番号を保存する
            IntCls_BeforeNUDReadDataNo = i_nudReadDataNo
            ' The chosen slip's own flag replaces the False set at the start.
            BlnCls_GetDataFlag = Cls_DenpyouInfo.Bln_GetData
            ' Set here and not cleared anywhere in this method, so it is still True when the
            ' method returns.
            BlnCls_NotClearDispDataNo = True

            ' If the header kind matches none of the nine cases below, i_Kind stays 0, and that 0
            ' is still passed to GetDenpyouItemNo.
            i_MeisaiCount = 0
            i_Kind = 0

            'コンボボックスの伝票種類を設定する
            Select Case Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Int_DenpyouKind
                ' The first header's kind maps to 1 through 9 in the order of the cases, so
                ' D_Kashi gives 4. GetDenpyouItemNo turns that number into a combo box position.
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten01
                    i_Kind = 1
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten02
                    i_Kind = 2
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Kagu
                    i_Kind = 3
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Kashi
                    i_Kind = 4
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Gyousai
                    i_Kind = 5
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Type_C
                    i_Kind = 6
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Type_E
                    i_Kind = 7
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Sports
                    i_Kind = 8
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Turnaround
                    i_Kind = 9
            End Select

            ' From here on, Cls_DKind is the combo item for the slip's own kind, not the kind
            ' whose buffer supplied the slip. The control fill, partner text boxes, tax kinds,
            ' maximum line count and customer name box below all use this new value.
            Cls_DKind = Cmb_DenpyouKind.Items(GetDenpyouItemNo(i_Kind))

            ' Selecting the same item makes the combo box match the slip. After this,
            ' Btn_New_Click_Sub resets the controls, so the fill below starts from reset controls
            ' rather than from the previous slip's display.
            Cmb_DenpyouKind.SelectedItem = Cmb_DenpyouKind.Items(GetDenpyouItemNo(i_Kind))

            'コントロールの初期化
            Btn_New_Click_Sub(False, False, False)

            '読込データID
            IntCls64_ReadDataID = Cls_DenpyouInfo.Int64_HeaderID

            '書込ボタンを無効にする
            SetWriteButtonEnabledFalse()

            ' At this point IntCls64_ReadDataID holds the slip's header ID. That value is what the
            ' SetEditStyle calls further down receive, and only near the end is it replaced by the
            ' header record number.
            Dim obj_Style As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO
            ' obj_Style refers to the slip's data. Its Cls_MeisaiData is the same array later
            ' handed to the control fill, so read numbers written in the loop reach that fill.
            obj_Style = Cls_DenpyouInfo.Cls_DenpyouDataInfo

            Dim obj_FileInfo_Goods As NSDDataFile.NSD_DataFileInfo
            Dim i_Cnt1 As Integer

            'Goods_ReadNoの設定
            i_Cnt = 0

            ' Only lines that have a link number but no read number are looked up. The link
            ' number, converted to a Long, is the record ID read from the goods file, and that
            ' record's Str_No becomes the line's read number. A failed read leaves the read number
            ' empty.
            For i_Cnt1 = 0 To obj_Style.Cls_MeisaiData.Length - 1
                'Goods_LinkNoが設定されていてGoods_ReadNoがない場合はマスタより読み込む。
                If String.IsNullOrEmpty(obj_Style.Cls_MeisaiData(i_Cnt1).Str_Goods_LinkNo) = False AndAlso String.IsNullOrEmpty(obj_Style.Cls_MeisaiData(i_Cnt1).Str_Goods_ReadNo) Then
                    ' Cleared before each read so the previous line's result cannot be reused.
                    obj_ReadData = Nothing
                    obj_FileInfo_Goods = ClsPub_DataFile.GetFileInfo(14)

                    i_GoodsFileIndex = 0    'ファイルインデックス番号

                    int64_Goods_ReadDataID = ConvertInt64(obj_Style.Cls_MeisaiData(i_Cnt1).Str_Goods_LinkNo)
                    If ClsPub_DataFile.Read_DataFile(obj_ReadData, _
                                                    i_GoodsFileIndex, _
                                                    obj_FileInfo_Goods.FileNo, _
                                                    int64_Goods_ReadDataID, _
                                                    Nothing) = True Then
                        '読込データ表示
                        obj_Style.Cls_MeisaiData(i_Cnt1).Str_Goods_ReadNo = DirectCast(obj_ReadData, NSDSystemTable.NSDTbl_GoodsCommonInfo).Str_No
                    End If
                End If
            Next

            ' Only the local reference is dropped; the filled read numbers stay in the slip's line
            ' array.
            obj_Style = Nothing

            ' The goods-number fill above must come first, so the lines copied into the controls
            ' here already carry their Str_Goods_ReadNo.
            ' Showing a read slip is not an edit: it keeps the values it was read with, and the formulas
            ' and tax (with this slip's tax kinds, set below) run at its next edit.
            BlnCls_ReadDispData = True
            ' The Finally puts BlnCls_ReadDispData back to False even if the fill throws.
            ' i_MeisaiCount goes in as 0.
            Try
                SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.BufferToCtrl, _
                                                    Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0), _
                                                    Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData, _
                                                    Cls_DKind, i_MeisaiCount)
            Finally
                BlnCls_ReadDispData = False
            End Try


            i_FileIndex = 0
            '商品情報をクリア
            int64_GoodsID = Nothing
            ' One slot per detail line. A line that is Nothing keeps the default 0, which the tax
            ' loop below skips.
            If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData IsNot Nothing Then
                ReDim int64_GoodsID(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1)
            End If

            dt_NowDate = Nothing
            int64_CustomerID = 0
            str_CustomerLinkNo = Nothing
            str_CustomerName = Nothing
            ' Every kind takes the customer link number, name and Date_SeikyuDay from the first
            ' header. The kinds differ only in the detail type each line is cast to, and D_Kashi
            ' also fills its partner boxes first.
            Select Case Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Int_DenpyouKind
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten01
                    'D百貨店
                    str_CustomerLinkNo = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                    str_CustomerName = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName
                    dt_NowDate = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay
                    ' Each Case declares its own obj_Meisai scoped to that Case, so the same name
                    ' can hold a different detail type for each kind.
                    Dim obj_Meisai As NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten01_Info
                    For i_CodeE = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1
                        If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE) IsNot Nothing Then
                            obj_Meisai = DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE), NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten01_Info)
                            ' The line's link number, converted to a Long, is the goods record ID
                            ' used for the tax lookup.
                            int64_GoodsID(i_CodeE) = ConvertInt64(obj_Meisai.Str_Goods_LinkNo)
                            obj_Meisai = Nothing
                        End If
                    Next
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten02
                    'D百貨店元
                    str_CustomerLinkNo = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                    str_CustomerName = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName
                    dt_NowDate = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay
                    Dim obj_Meisai As NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten02_Info
                    For i_CodeF = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1
                        If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeF) IsNot Nothing Then
                            obj_Meisai = DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeF), NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten02_Info)
                            int64_GoodsID(i_CodeF) = ConvertInt64(obj_Meisai.Str_Goods_LinkNo)
                            obj_Meisai = Nothing
                        End If
                    Next

                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Kagu
                    'D家具
                    str_CustomerLinkNo = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                    str_CustomerName = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName
                    dt_NowDate = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay
                    Dim obj_Meisai As NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info
                    For i_Cnt1 = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1
                        If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_Cnt1) IsNot Nothing Then
                            obj_Meisai = DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_Cnt1), NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info)
                            int64_GoodsID(i_Cnt1) = ConvertInt64(obj_Meisai.Str_Goods_LinkNo)
                            obj_Meisai = Nothing
                        End If
                    Next

                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Kashi
                    'D賃貸
                    Dim int64_DispCode As Long
                    Dim bln_EnabledCheck As Boolean
                    ' The header is cast to the D_Kashi type so the four sets of partner code,
                    ' E-code and name fields can be read.
                    With DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info)
                        ' Index 0 uses the Str_1Code fields and index 1 the Str_3Code fields.
                        ' Index 2 uses the Str_OtodokeCode fields shown in the Gyousha box, and
                        ' index 3 the Str_ChainCode fields.
                        For i_Cnt = 0 To 3
                            '貸主１，３，業者、チェーン
                            Cls_PartnerTextBox = Nothing
                            str_linkLabelDispCode = Nothing
                            str_linkLabelDispName = Nothing
                            bln_EnabledCheck = False

                            Select Case i_Cnt
                                Case 0
                                    '貸主１
                                    int64_DispCode = ConvertInt64(.Str_1Code)
                                    Cls_PartnerTextBox = Cls_DKind.Cls_TextBox(NSDClass.NSD_PG_TextBoxStyle.TakusoukakeToOtherCompany_1)
                                    ' The stored E-code and name are used only when the code
                                    ' converts to 0. A non-zero code is resolved through the
                                    ' customer master below instead.
                                    If int64_DispCode = 0 Then
                                        If String.IsNullOrEmpty(.Str_1CodeECode) = False Then
                                            str_linkLabelDispCode = .Str_1CodeECode
                                        End If
                                        If String.IsNullOrEmpty(.Str_1CodeName) = False Then
                                            str_linkLabelDispName = .Str_1CodeName
                                        End If
                                    End If
                                Case 1
                                    '貸主３
                                    int64_DispCode = ConvertInt64(.Str_3Code)
                                    Cls_PartnerTextBox = Cls_DKind.Cls_TextBox(NSDClass.NSD_PG_TextBoxStyle.TakusoukakeToOtherCompany_3)
                                    If int64_DispCode = 0 Then
                                        If String.IsNullOrEmpty(.Str_3CodeECode) = False Then
                                            str_linkLabelDispCode = .Str_3CodeECode
                                        End If
                                        If String.IsNullOrEmpty(.Str_3CodeName) = False Then
                                            str_linkLabelDispName = .Str_3CodeName
                                        End If
                                    End If
                                Case 2
                                    '業者
                                    int64_DispCode = ConvertInt64(.Str_OtodokeCode)
                                    Cls_PartnerTextBox = Cls_DKind.Cls_TextBox(NSDClass.NSD_PG_TextBoxStyle.Gyousha)
                                    If int64_DispCode = 0 Then
                                        If String.IsNullOrEmpty(.Str_OtodokeCodeECode) = False Then
                                            str_linkLabelDispCode = .Str_OtodokeCodeECode
                                        End If
                                        If String.IsNullOrEmpty(.Str_OtodokeCodeName) = False Then
                                            str_linkLabelDispName = .Str_OtodokeCodeName
                                        End If
                                    End If
                                Case 3
                                    'チェーン
                                    int64_DispCode = ConvertInt64(.Str_ChainCode)
                                    Cls_PartnerTextBox = Cls_DKind.Cls_TextBox(NSDClass.NSD_PG_TextBoxStyle.ChainCode)
                                    If int64_DispCode = 0 Then
                                        If String.IsNullOrEmpty(.Str_ChainCodeECode) = False Then
                                            str_linkLabelDispCode = .Str_ChainCodeECode
                                        End If
                                        If String.IsNullOrEmpty(.Str_ChainCodeName) = False Then
                                            str_linkLabelDispName = .Str_ChainCodeName
                                        End If
                                    End If
                            End Select

                            obj_PartnerData = Nothing

                            ' Under Option Strict Off the Long converts to Boolean, so any
                            ' non-zero code counts as True and 0 skips the read.
                            If int64_DispCode Then
                                'コードが設定されている場合はマスタより読み込む
                                'FileAttr
                                Cls_NSDataFile_Customer = ClsPub_DataFile.GetFileInfo(NSDDataFile.NSD_FILE_NO.Customer_CustomerCommon)

                                i_FileIndex = 0    'ファイルインデックス番号

                                ' On success, the master record's Str_No and Str_RName are shown.
                                ' On failure the code becomes 0, and because the fallback strings
                                ' were filled only for a code that was already 0, the box and
                                ' label end up blank.
                                If ClsPub_DataFile.Read_DataFile(obj_PartnerData, _
                                                                i_FileIndex, _
                                                                Cls_NSDataFile_Customer.FileNo, _
                                                                int64_DispCode, _
                                                                Nothing) = True Then
                                    '読込データ表示
                                    Dim Cls_PartnerData As NSDSystemTable.NSDTbl_CustomerCommonInfo = DirectCast(obj_PartnerData, NSDSystemTable.NSDTbl_CustomerCommonInfo)
                                    str_linkLabelDispCode = Cls_PartnerData.Str_No
                                    str_linkLabelDispName = Cls_PartnerData.Str_RName
                                    Cls_PartnerData = Nothing
                                Else
                                    int64_DispCode = 0
                                End If
                            End If

                            ' A code of 0 with a stored E-code and name shows both, sets record 0
                            ' and enables the button. A code found in the master shows its number
                            ' and name, keeps the code as the record number and disables the
                            ' button. A code missing from the master shows blanks, sets record 0
                            ' and disables the button.
                            Cls_PartnerTextBox.SetTextBox.Text = str_linkLabelDispCode
                            ' The name goes to the first link label attached to the box.
                            With DirectCast(DirectCast(Cls_PartnerTextBox.SetLinkInfoObject, NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo).Cls_LinkLabelList(0), NSD_PG_CtrlInfo.NSD_PG_LINK_LABEL_INFO)
                                .Cls_Label.Text = str_linkLabelDispName
                            End With

                            ' The box's record number is the resolved master ID, or 0 when there
                            ' is none.
                            DirectCast(Cls_PartnerTextBox.GeneralStyleNo, NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = int64_DispCode

                            ' The button is enabled only for a partner given by a stored code and
                            ' name that has no master record.
                            If int64_DispCode = 0 AndAlso _
                               String.IsNullOrEmpty(str_linkLabelDispCode) = False AndAlso _
                               String.IsNullOrEmpty(str_linkLabelDispName) = False Then
                                bln_EnabledCheck = True
                            End If

                            ' Boxes without an other-form object, or whose object has no button,
                            ' are left as they are.
                            If Cls_PartnerTextBox.SetOtherFormObject IsNot Nothing AndAlso _
                               DirectCast(Cls_PartnerTextBox.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo).Cls_Button IsNot Nothing Then
                                'ボタン押下可能フラグ
                                DirectCast(Cls_PartnerTextBox.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo).Cls_Button.Enabled = bln_EnabledCheck
                            End If

                        Next
                    End With

                    ' Read after the partner loop, from the same header fields the other kinds
                    ' use.
                    str_CustomerLinkNo = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                    str_CustomerName = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName
                    dt_NowDate = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay
                    Dim obj_Meisai As NSDSystemTable.NSDTbl_Uriage_Meisai_Kashi_Info
                    For i_Cnt1 = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1
                        If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_Cnt1) IsNot Nothing Then
                            obj_Meisai = DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_Cnt1), NSDSystemTable.NSDTbl_Uriage_Meisai_Kashi_Info)
                            int64_GoodsID(i_Cnt1) = ConvertInt64(obj_Meisai.Str_Goods_LinkNo)
                            obj_Meisai = Nothing
                        End If
                    Next

                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Gyousai
                    'D行厚
                    str_CustomerLinkNo = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                    str_CustomerName = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName
                    dt_NowDate = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay
                    Dim obj_Meisai As NSDSystemTable.NSDTbl_Uriage_Meisai_Gyousai_Info
                    For i_CodeE = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1
                        If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE) IsNot Nothing Then
                            obj_Meisai = DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE), NSDSystemTable.NSDTbl_Uriage_Meisai_Gyousai_Info)
                            int64_GoodsID(i_CodeE) = ConvertInt64(obj_Meisai.Str_Goods_LinkNo)
                            obj_Meisai = Nothing
                        End If
                    Next

                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Type_C
                    'Cタイプ
                    str_CustomerLinkNo = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                    str_CustomerName = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName
                    dt_NowDate = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay
                    Dim obj_Meisai As NSDSystemTable.NSDTbl_Uriage_Meisai_TypeC_Info
                    For i_CodeF = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1
                        If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeF) IsNot Nothing Then
                            obj_Meisai = DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeF), NSDSystemTable.NSDTbl_Uriage_Meisai_TypeC_Info)
                            int64_GoodsID(i_CodeF) = ConvertInt64(obj_Meisai.Str_Goods_LinkNo)
                            obj_Meisai = Nothing
                        End If
                    Next

                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Type_E
                    'Eタイプ
                    str_CustomerLinkNo = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                    str_CustomerName = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName
                    dt_NowDate = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay
                    Dim obj_Meisai As NSDSystemTable.NSDTbl_Uriage_Meisai_TypeE_Info
                    For i_CodeE = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1
                        If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE) IsNot Nothing Then
                            obj_Meisai = DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE), NSDSystemTable.NSDTbl_Uriage_Meisai_TypeE_Info)
                            int64_GoodsID(i_CodeE) = ConvertInt64(obj_Meisai.Str_Goods_LinkNo)
                            obj_Meisai = Nothing
                        End If
                    Next

                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Sports
                    'Sportsタイプ
                    str_CustomerLinkNo = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                    str_CustomerName = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName
                    dt_NowDate = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay
                    Dim obj_Meisai As NSDSystemTable.NSDTbl_Uriage_Meisai_Sports_Info
                    For i_CodeE = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1
                        If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE) IsNot Nothing Then
                            obj_Meisai = DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE), NSDSystemTable.NSDTbl_Uriage_Meisai_Sports_Info)
                            int64_GoodsID(i_CodeE) = ConvertInt64(obj_Meisai.Str_Goods_LinkNo)
                            obj_Meisai = Nothing
                        End If
                    Next

                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Turnaround
                    'D転がしタイプ
                    str_CustomerLinkNo = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                    str_CustomerName = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName
                    dt_NowDate = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay
                    Dim obj_Meisai As NSDSystemTable.NSDTbl_Uriage_Meisai_Turnaround_Info
                    For i_CodeE = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData.Length - 1
                        If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE) IsNot Nothing Then
                            obj_Meisai = DirectCast(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_MeisaiData(i_CodeE), NSDSystemTable.NSDTbl_Uriage_Meisai_Turnaround_Info)
                            int64_GoodsID(i_CodeE) = ConvertInt64(obj_Meisai.Str_Goods_LinkNo)
                            obj_Meisai = Nothing
                        End If
                    Next
            End Select

            '商品情報取得（消費税率）
            For i_CodeE = 0 To int64_GoodsID.Length - 1

                ' The same Long-to-Boolean test as above, so lines whose goods ID is 0 are
                ' skipped.
                If int64_GoodsID(i_CodeE) Then
                    obj_ReadData = Nothing
                    Cls_NSDataFile_Goods = ClsPub_DataFile.GetFileInfo(NSDDataFile.NSD_FILE_NO.Goods_GoodsCommon)

                    i_FileIndex = 0    'ファイルインデックス番号
                    ' The read must both succeed and return an object. The goods record's
                    ' Str_TaxKind, converted to an Integer, becomes the tax kind at the same line
                    ' index, so the third line (index 2) sets IntCls_TaxRituNo(2). Lines that are
                    ' skipped or not found leave their entry as it was.
                    If ClsPub_DataFile.Read_DataFile(obj_ReadData, _
                                                    i_FileIndex, _
                                                    Cls_NSDataFile_Goods.FileNo, _
                                                    int64_GoodsID(i_CodeE), _
                                                    Nothing) = True AndAlso obj_ReadData IsNot Nothing Then
                        '読込データ表示
                        With DirectCast(obj_ReadData, NSDSystemTable.NSDTbl_GoodsCommonInfo)
                            Cls_DKind.IntCls_TaxRituNo(i_CodeE) = ConvertInt32(.Str_TaxKind)
                        End With
                    End If

                End If
            Next

            ' The default calculation settings are a clone of the no-group entry for the current
            ' kind's header kind. If no kind is current, Cls_CalcInfo stays Nothing here.
            Cls_CalcInfo = Nothing
            If Cls_NowDenpyouKind IsNot Nothing Then
                Cls_CalcInfo = ClsPub_Table.MyCustomerGroupInfo.Cls_NoGroupItem(Cls_NowDenpyouKind.Get_DenpyouHeaderKind).Cls_CalcPrintInfo.Clone
            End If

            Dim Bln_CustomerFind As Boolean = False
            Dim Cls_CustomerData As Object = Nothing
            'FileAttr
            Cls_NSDataFile_Customer = ClsPub_DataFile.GetFileInfo(NSDDataFile.NSD_FILE_NO.Customer_CustomerCommon)

            ' The header's customer link number as a Long. It is stored in Int64Prv_CustomerID
            ' even when it is 0.
            int64_CustomerID = ConvertInt64(str_CustomerLinkNo)
            Int64Prv_CustomerID = int64_CustomerID
            i_FileIndex = 0    'ファイルインデックス番号
            obj_CustomerData = Nothing

            ' With a customer, the edit style is decided from the header ID, customer ID and date,
            ' and the latest receivables data is fetched. Without a customer, the slip is given
            ' EDIT_OK.
            If Not int64_CustomerID = 0 Then
                SetEditStyle(IntCls64_ReadDataID, int64_CustomerID, dt_NowDate)

                Cls_Saiken.GetLastNewData(obj_CustomerData, int64_CustomerID, Nothing)

                ' When there is no receivables data for this customer, the table held by
                ' Cls_Saiken is cleared, so the previous customer's data does not remain there.
                If obj_CustomerData Is Nothing Then
                    Cls_Saiken.SaikenTablData = Nothing
                End If

                ' Bln_CustomerFind records a successful read, and it gates the tax-flag lookup
                ' further down.
                If ClsPub_DataFile.Read_DataFile(Cls_CustomerData, _
                                                i_FileIndex, _
                                                Cls_NSDataFile_Customer.FileNo, _
                                                int64_CustomerID, _
                                                Nothing) = True Then
                    '読込データ表示
                    Bln_CustomerFind = True

                    With DirectCast(Cls_CustomerData, NSDSystemTable.NSDTbl_CustomerCommonInfo)
                        ' A non-zero customer group replaces the default settings with a clone of
                        ' that group's settings; group 0 keeps the default.
                        If Not .Int_GroupNo = 0 Then
                            Cls_CalcInfo = ClsPub_Table.MyCustomerGroupInfo.Cls_Item(.Int_GroupNo).Cls_CalcPrintInfo.Clone
                        End If

                        ' ClsPrv_CustomerCommonInfo is replaced only when the customer record is
                        ' read.
                        ClsPrv_CustomerCommonInfo = Nothing
                        ClsPrv_CustomerCommonInfo = .Clone
                    End With
                End If
            Else
                SetEditStyle(IntCls64_ReadDataID, NSD_SaikenTable.NSD_SAIKEN_EDIT_STYLE.EDIT_OK)
            End If

            ' The rounding style comes from the customer group or else the no-group default. When
            ' that value is Style_OtherSet, the current kind's own Int_HasuuStyle is used instead.
            If Cls_CalcInfo.Int_HasuuStyle = NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_OtherSet Then
                Cls_CalcInfo.Int_HasuuStyle = Cls_NowDenpyouKind.Int_HasuuStyle
            End If

            ' Copied after the SetEditStyle calls, so it holds the lock state as they left it.
            BlnCls_ReadEditLock = BlnCls_EditLock

            ' obj_CustomerData is Nothing when there is no customer ID or no receivables data.
            DispSaikenInfo(obj_CustomerData)

            ' Only D_Hyakaten02 slips set the two tax display flags; other kinds leave them as
            ' they are.
            Select Case Cls_DenpyouInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Int_DenpyouKind
                Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten02
                    ' Both start as "0" and are replaced only when the customer's linked
                    ' D_Hyakaten record is read.
                    str_CustomerTax1 = "0"
                    str_CustomerTax2 = "0"
                    If Bln_CustomerFind Then
                        ' Entry 2 of the customer's Int64_LinkDataID is the record ID in the
                        ' D_Hyakaten customer file; 0 means there is no link and the read is
                        ' skipped.
                        int64_CustomerID = (DirectCast(Cls_CustomerData, NSDSystemTable.NSDTbl_CustomerCommonInfo).Int64_LinkDataID(2))
                        If int64_CustomerID <> 0 Then
                            'FileAttr
                            i_FileIndex = 0    'ファイルインデックス番号
                            obj_CustomerHyakaten02 = Nothing
                            Cls_CustomerHyakaten02_NSDataFile = ClsPub_DataFile.GetFileInfo(NSDDataFile.NSD_FILE_NO.Customer_D_Hyakaten)

                            If ClsPub_DataFile.Read_DataFile(obj_CustomerHyakaten02, _
                                                            i_FileIndex, _
                                                            Cls_CustomerHyakaten02_NSDataFile.FileNo, _
                                                            int64_CustomerID, _
                                                            Nothing) = True Then
                                With DirectCast(obj_CustomerHyakaten02, NSDSystemTable.NSDTbl_CustomerHyakaten02Info)
                                    str_CustomerTax1 = CloneStringValue(.Str_TaxCalc1)
                                    str_CustomerTax2 = CloneStringValue(.Str_TaxCalc2)
                                End With
                            End If
                        End If
                    End If
                    ' Each string goes through CBool2 with False as the fallback value.
                    Cls_NowDenpyouKind.BlnCls_SetTaxDispIndex = CBool2(str_CustomerTax1, False)
                    Cls_NowDenpyouKind.BlnCls_SetTaxCutDispIndex = CBool2(str_CustomerTax2, False)
            End Select

            '最大商品欄数
            IntCls_MaxMeisaiCount = Cls_DKind.Int_MaxMeisaiCount

            'レコードNo
            IntCls64_ReadDataID = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Int64_HeaderRecodeNo(0)

            ' IntCls64_ReadDataID now holds the header record number instead of the header ID used
            ' above. The detail record array is sized to the kind's maximum line count, and only
            ' the slip's own record numbers are copied in. With a maximum of 10 and 3 records,
            ' entries 0 to 2 are set and entries 3 to 9 stay 0.
            ReDim IntCls64_ReadMeisaiDataID(IntCls_MaxMeisaiCount - 1)
            If Cls_DenpyouInfo.Cls_DenpyouDataInfo.Int64_MeisaiRecodeNo IsNot Nothing Then
                For i_Cnt1 = 0 To Cls_DenpyouInfo.Cls_DenpyouDataInfo.Int64_MeisaiRecodeNo.Length - 1
                    IntCls64_ReadMeisaiDataID(i_Cnt1) = Cls_DenpyouInfo.Cls_DenpyouDataInfo.Int64_MeisaiRecodeNo(i_Cnt1)
                Next
            End If

            'データ制御番号（履歴確認用）
            IntCls32_HeaderChangeCount = CloneInt32s(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Int32_HeaderChangeCount)
            ' Both change-count arrays come through CloneInt32s from the same slip as the record
            ' numbers above.
            IntCls32_MeisaiChangeCount = CloneInt32s(Cls_DenpyouInfo.Cls_DenpyouDataInfo.Int32_MeisaiChangeCount)
            '顧客名
            Cls_DKind.Cls_TextBoxCustomerName.SetTextBox.Text = str_CustomerName
            ' The slip's data file name goes into its box through CloneStringValue.
            ' SetLbl_EditKind then updates the status bar's write label last, after the edit style
            ' and lock have been set.
            Cls_ClsTextBox_ReadFileName.SetTextBox.Text = CloneStringValue(Cls_DenpyouInfo.Str_DataFileName)

            'ステータスバーの書込ラベルに文言をセットする。
            SetLbl_EditKind()

        Catch ex As Exception
            ' Any exception ends the handler, with its message outside a command-line run. Controls
            ' already filled keep what they were given.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
            Exit Sub
        Finally

        End Try
    End Sub

End Class
