' Applies a chosen customer to the sales slip entry form. SetControl_CustomerInfo stores a Clone
' of the common customer record and moves the slip kind combo to the kind matching the customer's
' standard style. It then picks the rounding settings from the customer group and reads the
' style-specific sub-record and the common record from the data files. The sub-record goes to one
' of the per-style setters, which copy its fields into the slip kind's header text boxes through
' an index table and rerun each box's lost-focus processing. BlnCls_CheckRun_ClearData is held
' True only while the combo selection changes; Cls_NowDenpyouKind is read and Cls_CalcInfo is
' written along the way.
Option Strict Off
Option Explicit On

Imports NSDG_Goods.CYRIBEXSystemTable
Imports NSDG_Goods.CYRIBEXSystemTableWrite
Imports NSDC_Customer.CYRIBEXDataFile
Imports NSDG_Goods.CYRIBEX_DenpyoDataInfo

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    ''----------------------------------------------------------
    ''  伝票種類チェック時
    ''----------------------------------------------------------

    ''----------------------------------------------------------
    ''  伝票コード初期設定中OFF
    ''----------------------------------------------------------

#Region "客先コード"

    ''' <summary>
    ''' 客先情報を反映
    ''' </summary>
    ''' <param name="ClsVal_CustomerCommonInfo"></param>
    ''' <remarks>BaseCustomerInfo_LostFocus</remarks>
    Private Sub SetControl_CustomerInfo(ByVal ClsVal_CustomerCommonInfo As NSDTbl_CustomerCommonInfo)
        ' Any exception in the steps below is caught by the empty Catch at the end, so a failure
        ' midway leaves the form partly updated and shows no message.
        Try
            ClsPrv_CustomerCommonInfo = Nothing
            ' The form keeps the result of Clone, not the caller's object; the old reference is
            ' released first.
            ClsPrv_CustomerCommonInfo = ClsVal_CustomerCommonInfo.Clone

            ''---------------------------------------------------
            ''  伝票種類設定
            ''---------------------------------------------------

            ''-------------------------------
            ''  デフォルト設定

            Dim Cls_DKind As NSD_DenpyouKindCtrlInfo = Nothing
            Dim int_DefaultIndex As Integer = -1
            ' Set only when the combo has to move to a different item; it triggers the refocus and
            ' Enter keystroke near the end of the method.
            Dim blnCls_IndexChanged As Boolean = False
            ' Raised while the selection is changed by code. Finally lowers it again on every exit
            ' from the inner Try, including the Exit Try taken when the right kind is already
            ' selected.
            Me.BlnCls_CheckRun_ClearData = True
            Try

                With Me.Cmb_DenpyouKind
                    Dim ix As Integer

                    ' Searches the items in order for the first whose Int_Kind equals the
                    ' customer's standard style; for example, style 100 selects the item whose
                    ' Int_Kind is 100. Cls_DKind keeps the last item examined, and that item is
                    ' later passed to the per-style setters. With no match it is the final item,
                    ' and with an empty combo it stays Nothing.
                    For ix = 0 To .Items.Count - 1
                        Cls_DKind = .Items.Item(ix)
                        If (Cls_DKind.Int_Kind = ClsVal_CustomerCommonInfo.Int_StdCustomerStyle) Then

                            If (.SelectedIndex = ix) Then
                                ' The right kind is already showing, so nothing changes and
                                ' control goes straight to Finally.
                                Exit Try
                            Else
                                blnCls_IndexChanged = True
                                Me.Txt_Customer.Focus()

                                int_DefaultIndex = .SelectedIndex
                                .SelectedIndex = ix
                                ' Runs SetFixData on the newly selected kind, with -1 and two
                                ' False arguments, before any customer field is written into that
                                ' kind's controls.
                                Me.SetFixData(Cls_DKind, -1, False, False)

                                Exit For
                            End If
                        End If

                    Next

                End With

            Catch ex As Exception

            Finally
                Me.BlnCls_CheckRun_ClearData = False
            End Try
            ''-------------------------------


            Dim Int_HeaderKind As Integer
            ' The header kind stays 0 when no slip kind is current; it picks the no-group rounding
            ' entry below.
            Int_HeaderKind = 0
            If Cls_NowDenpyouKind IsNot Nothing Then
                Int_HeaderKind = Cls_NowDenpyouKind.Get_DenpyouHeaderKind
            End If

            '端数処理方法　---------------------------
            Cls_CalcInfo = Nothing
            ' Group number 0 means the customer has no group, so rounding and print settings come
            ' from the no-group entry for the header kind. Any other number indexes the group
            ' table directly. In both cases Cls_CalcInfo receives a Clone of the table entry.
            If (ClsVal_CustomerCommonInfo.Int_GroupNo = 0) Then
                Cls_CalcInfo = ClsPub_Table.MyCustomerGroupInfo.Cls_NoGroupItem(Int_HeaderKind).Cls_CalcPrintInfo.Clone
            Else
                Cls_CalcInfo = ClsPub_Table.MyCustomerGroupInfo.Cls_Item(ClsVal_CustomerCommonInfo.Int_GroupNo).Cls_CalcPrintInfo.Clone
            End If
            ' Style_OtherSet defers rounding to the current slip kind, so that kind's
            ' Int_HasuuStyle replaces the group's value.
            If (Me.Cls_CalcInfo.Int_HasuuStyle = NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_OtherSet) Then
                Me.Cls_CalcInfo.Int_HasuuStyle = Me.Cls_NowDenpyouKind.Int_HasuuStyle
            End If

            ''---------------------------------------------------
            ''  客先種類別の情報を読み込み
            ''---------------------------------------------------
            Dim Int_StdCustomerInfoTableNo As TableNo = TableNo.Tbl_Unknown
            Dim Int_StdSubCustomerInfoTableNo As NSD_CustomerCommonInfo_LinkDataID = NSD_CustomerCommonInfo_LinkDataID.ID_UNKNOWN
            Dim Long_CustomerLinkDataID As Long = 0
            ' Maps the standard style code to the table holding the customer's extra details and
            ' to the link slot naming that record. For example, 200 gives Tbl_CustomerKashiInfo
            ' and ID_CustomerKashiInfo. A code not listed leaves Tbl_Unknown and ID_UNKNOWN.
            Select Case ClsVal_CustomerCommonInfo.Int_StdCustomerStyle
                Case 10
                    Int_StdCustomerInfoTableNo = TableNo.Tbl_CustomerHyakaten1Info
                    Int_StdSubCustomerInfoTableNo = NSD_CustomerCommonInfo_LinkDataID.ID_CustomerHyakaten1Info
                Case 11
                    Int_StdCustomerInfoTableNo = TableNo.Tbl_CustomerHyakaten02Info
                    Int_StdSubCustomerInfoTableNo = NSD_CustomerCommonInfo_LinkDataID.ID_CustomerHyakaten02Info
                Case 100
                    Int_StdCustomerInfoTableNo = TableNo.Tbl_CustomerKaguInfo
                    Int_StdSubCustomerInfoTableNo = NSD_CustomerCommonInfo_LinkDataID.ID_CustomerKaguInfo
                Case 200
                    Int_StdCustomerInfoTableNo = TableNo.Tbl_CustomerKashiInfo
                    Int_StdSubCustomerInfoTableNo = NSD_CustomerCommonInfo_LinkDataID.ID_CustomerKashiInfo
                Case 300
                    Int_StdCustomerInfoTableNo = TableNo.Tbl_CustomerGyousaiInfo
                    Int_StdSubCustomerInfoTableNo = NSD_CustomerCommonInfo_LinkDataID.ID_CustomerGyousaiInfo
                Case 400
                    Int_StdCustomerInfoTableNo = TableNo.Tbl_CustomerTypeCInfo
                    Int_StdSubCustomerInfoTableNo = NSD_CustomerCommonInfo_LinkDataID.ID_CustomerTypeCInfo
                Case 500
                    Int_StdCustomerInfoTableNo = TableNo.Tbl_CustomerTypeEInfo
                    Int_StdSubCustomerInfoTableNo = NSD_CustomerCommonInfo_LinkDataID.ID_CustomerTypeEInfo
                Case 600
                    Int_StdCustomerInfoTableNo = TableNo.Tbl_CustomerSportsInfo
                    Int_StdSubCustomerInfoTableNo = NSD_CustomerCommonInfo_LinkDataID.ID_CustomerSportsInfo
                Case 700
                    Int_StdCustomerInfoTableNo = TableNo.Tbl_CustomerTurnaroundInfo
                    Int_StdSubCustomerInfoTableNo = NSD_CustomerCommonInfo_LinkDataID.ID_CustomerTurnaroundInfo
            End Select

            Dim Obj_SubCustomerInfo As Object = Nothing
            Dim Cls_SubTableFileInfo As NSD_DataFileInfo = Mdl_Common.ClsPub_DataFile.GetFileInfo(Int_StdCustomerInfoTableNo)
            Dim Int_DataMode As Integer = 0

            ' Slot 0 of Int64_LinkDataID holds the common record's link, so the sub-record link
            ' sits one place past its ID value; slot 0 itself is read further down.
            Long_CustomerLinkDataID = ClsVal_CustomerCommonInfo.Int64_LinkDataID(Int_StdSubCustomerInfoTableNo + 1)

            ' All of the following work depends on this read returning True; otherwise the print
            ' pattern and header fields stay as they were.
            If (Mdl_Common.ClsPub_DataFile.Read_DataFile(Obj_SubCustomerInfo, Int_DataMode, Cls_SubTableFileInfo.FileNo, Long_CustomerLinkDataID, Nothing) = True) Then

                '型番号を読み込み
                Dim Int_PrintPatternNo As Integer
                ' Stays 0 when the common record cannot be read, which selects the first print
                ' pattern.
                Int_PrintPatternNo = 0
                Dim Obj_CustomerInfo As Object
                Obj_CustomerInfo = Nothing


                ' Rereads the customer's common record from the file that GetFileInfo(3)
                ' describes, using link slot 0. The print pattern number comes from that stored
                ' record, not from the argument.
                Dim Cls_CtrlFileInfo As NSD_DataFileInfo = Mdl_Common.ClsPub_DataFile.GetFileInfo(3)
                Long_CustomerLinkDataID = ClsVal_CustomerCommonInfo.Int64_LinkDataID(0)

                ' A failed read here still lets the header fields be filled below; only the print
                ' pattern falls back to 0.
                If (Mdl_Common.ClsPub_DataFile.Read_DataFile(Obj_CustomerInfo, Int_DataMode, Cls_CtrlFileInfo.FileNo, Long_CustomerLinkDataID, Nothing) = True) Then
                    Int_PrintPatternNo = CType(Obj_CustomerInfo, NSDTbl_CustomerCommonInfo).Int_PrintPatternNo
                End If


                With Me.Cmb_PrintPattern
                    ' Pattern numbers outside the item range leave the current selection
                    ' unchanged. With four patterns, 3 selects the last one and 4 is ignored.
                    If (Int_PrintPatternNo >= 0) AndAlso
                       (Int_PrintPatternNo <= Me.Cmb_PrintPattern.Items.Count - 1) Then
                        .SelectedIndex = Int_PrintPatternNo
                    End If
                End With


                ' Passes the sub-record to the setter for its style; each call casts the Object
                ' read above to the matching table type.
                Select Case ClsVal_CustomerCommonInfo.Int_StdCustomerStyle
                    Case 10

                        Call SetControl_CustomerInfo_Hyakaten_01(Cls_DKind, CType(Obj_SubCustomerInfo, NSDTbl_CustomerHyakaten1Info))
                    Case 11

                        Call SetControl_CustomerInfo_Hyakaten_02(Cls_DKind, CType(Obj_SubCustomerInfo, NSDTbl_CustomerHyakaten02Info))

                        ' Only style 11 also sets the two tax display flags on the current kind.
                        ' CBool2 converts Str_TaxCalc1 and Str_TaxCalc2, each with False as its
                        ' second argument.
                        Me.Cls_NowDenpyouKind.BlnCls_SetTaxDispIndex = CBool2(CType(Obj_SubCustomerInfo, NSDTbl_CustomerHyakaten02Info).Str_TaxCalc1, False)
                        Me.Cls_NowDenpyouKind.BlnCls_SetTaxCutDispIndex = CBool2(CType(Obj_SubCustomerInfo, NSDTbl_CustomerHyakaten02Info).Str_TaxCalc2, False)
                    Case 100

                        'かぐ
                        Call SetControl_CustomerInfo_Kagu(Cls_DKind, CType(Obj_SubCustomerInfo, NSDTbl_CustomerKaguInfo))
                    Case 200

                        Call SetControl_CustomerInfo_Kashi(Cls_DKind, CType(Obj_SubCustomerInfo, NSDTbl_CustomerKashiInfo))
                    Case 300

                        Call SetControl_CustomerInfo_Gyousai(Cls_DKind, CType(Obj_SubCustomerInfo, NSDTbl_CustomerGyousaiInfo))
                    Case 400

                        'Cタイプ
                        Call SetControl_CustomerInfo_Type_C(Cls_DKind, CType(Obj_SubCustomerInfo, NSDTbl_CustomerTypeCInfo))
                    Case 500

                        'Eタイプ
                        Call SetControl_CustomerInfo_Type_E(Cls_DKind, CType(Obj_SubCustomerInfo, NSDTbl_CustomerTypeEInfo))
                    Case 600

                        'スポーツ
                        Call SetControl_CustomerInfo_Sports(Cls_DKind, CType(Obj_SubCustomerInfo, NSDTbl_CustomerSportsInfo))
                    Case 700

                        'ターンアラウンド
                        Call SetControl_CustomerInfo_Turnaround(Cls_DKind, CType(Obj_SubCustomerInfo, NSDTbl_CustomerTurnaroundInfo))

                End Select
            End If

            ' After a kind change, focus returns to the customer box and SendKeys queues an Enter
            ' keystroke. That box's key handling then runs once the current event has finished.
            If (blnCls_IndexChanged = True) Then
                Me.Txt_Customer.Focus()
                Call SendKeys.Send("{Enter}")
            End If

            ' Only style 600 has follow-up work here: ChangeCtrl_Sports runs after the header
            ' fields are filled. The other listed codes do nothing.
            Select Case ClsVal_CustomerCommonInfo.Int_StdCustomerStyle
                Case 10


                Case 11


                Case 100


                Case 200


                Case 300


                Case 400


                Case 500


                Case 600

                    'スポーツ
                    ChangeCtrl_Sports()
                Case 700

            End Select

        Catch ex As Exception

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Copies a NSDTbl_CustomerHyakaten1Info record into the slip kind's header text boxes.
    ''' TableCtrlIndex with key 1 returns a table that turns each text index enum value into a
    ''' position in the kind's text box array. Cases 0 to 18 fill 19 boxes in order. An exception
    ''' stops the loop and is dropped, so later boxes keep their old text.
    ''' </summary>
    Private Sub SetControl_CustomerInfo_Hyakaten_01(ByRef ClsRef_DKind As NSD_DenpyouKindCtrlInfo, ByVal ClsVal_CustomerInfo As NSDTbl_CustomerHyakaten1Info)
        Try

            Dim Cls_HeaderIndex As NSDTableItemIndexInfo
            Cls_HeaderIndex = ClsPub_SystemTableWrite.TableCtrlIndex(TableNo.Tbl_UriageDenpyou, 1)

            Dim Int_LoopIx As Integer = 0
            Dim Int_ControlIndex As Integer = 0
            ' This is a starting value only; the loop never assigns Txt_JisyaDenpyouNo, so that
            ' box is not touched here.
            Dim Int_ControlArrayTypeIndex As NSD_Uriage_Header_Hyakaten01_Info_TextIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_JisyaDenpyouNo
            Dim Str_SetupData As String = Nothing
            Dim Cls_STblInfo As NSDTbl_CustomerHyakaten1Info = ClsVal_CustomerInfo

            With Cls_STblInfo

                ' A record reporting IsNothing is cleared first, so the boxes receive its cleared
                ' field values.
                If (.IsNothing = True) Then
                    .Clear()
                End If

                ' Each pass handles one field, chosen by the counter. The first counter value
                ' without a Case, 19 here, ends the loop.
                Do
                    Select Case Int_LoopIx
                        Case 0
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_DenpyouSubKind
                            ' The numeric slip style is written as text through CStr, so 3 becomes
                            ' "3".
                            Str_SetupData = CStr(.Int_Denpyou_Style)
                        Case 1
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_HyakatenCode
                            Str_SetupData = .Str_HCode
                        Case 2
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_MiseBetu
                            Str_SetupData = .Str_MiseBetu
                        Case 3
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_HyakatenName
                            Str_SetupData = .Str_Name
                        Case 4
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_HinbetuNo
                            Str_SetupData = .Str_HinbetuNo
                        Case 5
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_TaxKind
                            Str_SetupData = .Str_TaxKind
                        Case 6
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_Syubetu1
                            Str_SetupData = .Str_Syubetu1
                        Case 7
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_Syubetu2
                            Str_SetupData = .Str_Syubetu2
                        Case 8
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_TorihikisakiCode
                            Str_SetupData = .Str_TCode
                        Case 9
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_TorihikisakiName
                            Str_SetupData = .Str_TName
                        Case 10
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_NouhinArea
                            Str_SetupData = .Str_NouhinArea
                        Case 11
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_MisedasiArea
                            Str_SetupData = .Str_MisedashiArea
                        Case 12
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_UribaArea
                            Str_SetupData = .Str_UribaName
                        Case 13
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_NaisenTEL
                            Str_SetupData = .Str_NaisenNo
                        Case 14
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_Tantousya
                            Str_SetupData = .Str_Tantousya
                        Case 15
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_Meisai_Field_A
                            Str_SetupData = .Str_MeisaiColumnA
                        Case 16
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_Field_B
                            Str_SetupData = .Str_ColumnB
                        Case 17
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_Field_C
                            Str_SetupData = .Str_ColumnC
                        Case 18
                            ' Field and box names do not pair up here: the Tekiyo box is filled
                            ' from Str_ColumnD.
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_Tekiyo
                            Str_SetupData = .Str_ColumnD
                        Case Else
                            Exit Do
                    End Select

                    ' Items turns the enum value into the box's position in ClsRef_DKind's text
                    ' box array. The value is set before the lost-focus handling runs, so that
                    ' handling sees the new text, just as when a user leaves the box.
                    Int_ControlIndex = Cls_HeaderIndex.Items(Int_ControlArrayTypeIndex)
                    Call SetControl_TextValue(ClsRef_DKind, Int_ControlIndex, Str_SetupData)
                    Call TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(Int_ControlIndex))

                    Int_LoopIx = Int_LoopIx + 1
                Loop
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same fill for a NSDTbl_CustomerHyakaten02Info record, using index table key 2. Cases 0 to 20
    ''' fill 21 boxes. The two tax flags this style also needs are set by the caller, not here.
    ''' </summary>
    Private Sub SetControl_CustomerInfo_Hyakaten_02(ByRef ClsRef_DKind As NSD_DenpyouKindCtrlInfo, ByVal ClsVal_CustomerInfo As NSDTbl_CustomerHyakaten02Info)
        Try

            Dim Cls_HeaderIndex As NSDTableItemIndexInfo
            Cls_HeaderIndex = ClsPub_SystemTableWrite.TableCtrlIndex(TableNo.Tbl_UriageDenpyou, 2)

            Dim Int_LoopIx As Integer = 0
            Dim Int_ControlIndex As Integer = 0
            Dim Int_ControlArrayTypeIndex As NSD_Uriage_Header_Hyakaten02_Info_TextIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_JisyaDenpyouNo
            Dim Str_SetupData As String = Nothing
            Dim Cls_STblInfo As NSDTbl_CustomerHyakaten02Info = ClsVal_CustomerInfo

            With Cls_STblInfo

                If (.IsNothing = True) Then
                    .Clear()
                End If

                Do
                    Select Case Int_LoopIx
                        ' The ID code goes first, into Txt_IDCode; this style has no slip sub-kind
                        ' field.
                        Case 0
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_IDCode
                            Str_SetupData = .Str_IDCode
                        Case 1
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_HyakatenCode
                            Str_SetupData = .Str_HCode
                        Case 2
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_MiseCode
                            Str_SetupData = .Str_MiseCode
                        Case 3
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_HyakatenName
                            Str_SetupData = .Str_Name
                        Case 4
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_SiireKeitai
                            Str_SetupData = .Str_SiireKeitai
                        Case 5
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_HinNo
                            Str_SetupData = .Str_HinbetuNo
                        Case 6
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_Field_A
                            Str_SetupData = .Str_A
                        Case 7
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_Nefuda
                            Str_SetupData = .Str_Nefuda
                        Case 8
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_TaxKind
                            Str_SetupData = .Str_TaxKind
                        Case 9
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_NefudaHouhou
                            Str_SetupData = .Str_NefudaHouHou
                        Case 10
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_TorihikisakiCode
                            Str_SetupData = .Str_TCode
                        Case 11
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_BR
                            Str_SetupData = .Str_BR
                        Case 12
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_TorihikisakiName
                            Str_SetupData = .Str_TName
                        Case 13
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_NouhinArea
                            Str_SetupData = .Str_NouhinArea
                        Case 14
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_MisedashiArea
                            Str_SetupData = .Str_MisedashiArea
                        Case 15
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_UribaArea
                            Str_SetupData = .Str_UribaName
                        Case 16
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_Tantousya
                            Str_SetupData = .Str_Tantousya
                        Case 17
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_NaisenTEL
                            Str_SetupData = .Str_NaisenNo
                        Case 18
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_Field_B
                            Str_SetupData = .Str_ColumnB
                        Case 19
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_Field_C
                            Str_SetupData = .Str_ColumnC
                        Case 20
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Hyakaten02_Info_TextIndex.Txt_Field_D
                            Str_SetupData = .Str_ColumnD
                        Case Else
                            Exit Do
                    End Select

                    Int_ControlIndex = Cls_HeaderIndex.Items(Int_ControlArrayTypeIndex)
                    Call SetControl_TextValue(ClsRef_DKind, Int_ControlIndex, Str_SetupData)
                    Call TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(Int_ControlIndex))

                    Int_LoopIx = Int_LoopIx + 1
                Loop
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same fill for a NSDTbl_CustomerKaguInfo record, using index table key 3. Cases 0 to 7 fill
    ''' eight boxes, starting with the record's name in Txt_CustomerName1.
    ''' </summary>
    Private Sub SetControl_CustomerInfo_Kagu(ByRef ClsRef_DKind As NSD_DenpyouKindCtrlInfo, ByVal ClsVal_CustomerInfo As NSDTbl_CustomerKaguInfo)
        Try

            Dim Cls_HeaderIndex As NSDTableItemIndexInfo
            Cls_HeaderIndex = ClsPub_SystemTableWrite.TableCtrlIndex(TableNo.Tbl_UriageDenpyou, 3)

            Dim Int_LoopIx As Integer = 0
            Dim Int_ControlIndex As Integer = 0
            Dim Int_ControlArrayTypeIndex As NSD_Uriage_Header_Kagu_Info_TextIndex = NSD_Uriage_Header_Kagu_Info_TextIndex.Txt_JisyaDenpyouNo
            Dim Str_SetupData As String = Nothing
            Dim Cls_STblInfo As NSDTbl_CustomerKaguInfo = ClsVal_CustomerInfo

            With Cls_STblInfo

                If (.IsNothing = True) Then
                    .Clear()
                End If

                Do
                    Select Case Int_LoopIx
                        ' The customer name comes first here, unlike the Hyakaten setters, which
                        ' start with a code.
                        Case 0
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kagu_Info_TextIndex.Txt_CustomerName1
                            Str_SetupData = .Str_Name
                        Case 1
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kagu_Info_TextIndex.Txt_EigyousyoCode
                            Str_SetupData = .Str_EigyousyoCode
                        Case 2
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kagu_Info_TextIndex.Txt_EigyousyoName
                            Str_SetupData = .Str_EigyousyoName
                        Case 3
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kagu_Info_TextIndex.Txt_TorihikiKbun
                            Str_SetupData = .Str_TorihikiKbn
                        Case 4
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kagu_Info_TextIndex.Txt_OderName
                            Str_SetupData = .Str_OrderName
                        Case 5
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kagu_Info_TextIndex.Txt_TorihikisakiCode
                            Str_SetupData = .Str_TCode
                        Case 6
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kagu_Info_TextIndex.Txt_TorihikisakiName
                            Str_SetupData = .Str_TName
                        Case 7
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kagu_Info_TextIndex.Txt_MeisaiBikou
                            Str_SetupData = .Str_MeisaiBikou
                        Case Else
                            Exit Do
                    End Select

                    Int_ControlIndex = Cls_HeaderIndex.Items(Int_ControlArrayTypeIndex)
                    Call SetControl_TextValue(ClsRef_DKind, Int_ControlIndex, Str_SetupData)
                    Call TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(Int_ControlIndex))

                    Int_LoopIx = Int_LoopIx + 1
                Loop
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same fill for a NSDTbl_CustomerKashiInfo record, using index table key 4. Cases 0 to 8 fill
    ''' nine boxes.
    ''' </summary>
    Private Sub SetControl_CustomerInfo_Kashi(ByRef ClsRef_DKind As NSD_DenpyouKindCtrlInfo, ByVal ClsVal_CustomerInfo As NSDTbl_CustomerKashiInfo)
        Try

            Dim Cls_HeaderIndex As NSDTableItemIndexInfo
            Cls_HeaderIndex = ClsPub_SystemTableWrite.TableCtrlIndex(TableNo.Tbl_UriageDenpyou, 4)

            Dim Int_LoopIx As Integer = 0
            Dim Int_ControlIndex As Integer = 0
            Dim Int_ControlArrayTypeIndex As NSD_Uriage_Header_Kashi_Info_TextIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_JisyaDenpyouNo
            Dim Str_SetupData As String = Nothing
            Dim Cls_STblInfo As NSDTbl_CustomerKashiInfo = ClsVal_CustomerInfo

            With Cls_STblInfo

                If (.IsNothing = True) Then
                    .Clear()
                End If

                Do
                    Select Case Int_LoopIx
                        Case 0
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_TokuisakiName
                            Str_SetupData = .Str_Name
                        Case 1
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_1Code
                            Str_SetupData = .Str_1Code
                        Case 2
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_3Code
                            Str_SetupData = .Str_3Code
                        Case 3
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_OtodokeCode
                            Str_SetupData = .Str_OtodokeCode
                        Case 4
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_ChainCode
                            Str_SetupData = .Str_ChainCode
                        Case 5
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_TorihikisakiCode
                            Str_SetupData = .Str_TCode
                        Case 6
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_TorihikisakiName
                            Str_SetupData = .Str_TName
                        Case 7
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_MakerCode
                            Str_SetupData = .Str_MakerCode
                        Case 8
                            Int_ControlArrayTypeIndex = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_CalcStyle
                            ' The only numeric field in this record is written through ToString,
                            ' so a value of 2 appears as "2".
                            Str_SetupData = .Int_CalcStyle.ToString
                        Case Else
                            Exit Do
                    End Select

                    ' After writing each value, the loop runs the box's lost-focus handling, as in
                    ' the other setters.
                    Int_ControlIndex = Cls_HeaderIndex.Items(Int_ControlArrayTypeIndex)
                    Call SetControl_TextValue(ClsRef_DKind, Int_ControlIndex, Str_SetupData)
                    Call TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(Int_ControlIndex))

                    Int_LoopIx = Int_LoopIx + 1
                Loop
            End With

        Catch ex As Exception

        End Try
    End Sub

#End Region


End Class
