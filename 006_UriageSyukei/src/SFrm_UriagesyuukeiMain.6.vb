' Searches sales slips, groups them by customer group, merges slips that share a closing day and
' customer into one row, optionally adds total rows, then shows the rows in a dialog or sends them
' to Excel. GetSearchDataList drives the run: it blocks re-entry with BlnCls_Searching, locks
' controls and keys, fills Cls_GroupList by group number, condenses each list into
' Cls_GroupTotalList, and restores the UI in Finally blocks. AddGroupList builds each item's sort
' key from the selected pattern and, when asked, its column strings. It places those strings
' through the IntCls_SetColDataNo mapping, which GetSearchDataList must fill before any rows are
' built.
Option Strict Off
Option Explicit On

Imports NSDClass '140219

Partial Public Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form
    '140219>
    '==================================================================================================
    '　売上集計データ　メインフォーム
    '==================================================================================================

    '<140219

    '==================================================================================================
    '　売上伝票を検索して集計する
    '==================================================================================================
    Private Function GetSearchDataList() As Integer
        ' IntRet is never assigned after this line, so the function returns 0 on every path,
        ' including an ignored call during a running search; results reach the user only through
        ' the dialog or Excel output.
        Dim ClsDateCheck As NSDDate.NSDDateCheck
        Dim ClsDenpyoData As NSD_DenpyoDataInfo
        Dim IntRet As Integer = 0
        Dim ClsUriageDenpyou As NSDUriageDenpyou = Nothing

        ' Starting these at Nothing lets the outer Finally test them even when an exception is
        ' thrown before they are created.
        ClsDateCheck = Nothing
        ClsDenpyoData = Nothing

        Try
            Dim BlnHelpListKey As Boolean
            Dim BlnTextBoxEnabled() As Boolean
            Dim IntProgressMax As Integer
            Dim IntLoop As Integer
            Dim IntReadCount As Integer
            Dim IntHitCount As Integer
            Dim IntSaikenStyle As NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE
            Dim ClsSearchArg As NSD_PG_SetSearchArgumentInfo
            Dim Int64_CustomerID As Long
            Dim Int64_RecodeNo As Long
            Dim IntColNo As NSDColumnsNo
            Dim IntSetColNo As NSDColumnsNo
            Dim ClsDenpyouData As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO
            Dim IntKeyLoop As Integer
            Dim ClsCommonHeader As NSDSystemTable.NSDTbl_UriageCommonHeader
            Dim ClsMeisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Common_Info
            Dim ClsCustomer As NSDSystemTable.NSDTbl_CustomerCommonInfo
            Dim ClsSyuukei As NSD_PG_UriageSyuukeiInfo
            Dim BlnAdded As Boolean
            Dim ClsTotalSyuukei As NSD_PG_UriageSyuukeiInfo
            Dim IntGroupLoop As Integer
            Dim StrGroupName As String
            Dim IntItemLoop As Integer
            Dim ClsItem As NSDSort.Item_StringSort
            Dim ClsNextSyuukei As NSD_PG_UriageSyuukeiInfo
            Dim ClsOutTotal As NSD_PG_OutTotalInfo
            Dim IntTotalGroupLoop As Integer
            Dim IntTotalItemLoop As Integer
            Dim ClsTotalItemSyuukei As NSD_PG_UriageSyuukeiInfo
            Dim ClsTotalItem As NSDSort.Item_StringSort

            ' While a search is running, a further call skips the whole body. The stop flags are
            ' cleared here so that a stop request left over from an earlier run cannot cancel this
            ' one through IsStop.
            If Not BlnCls_Searching Then
                BlnCls_Searching = True
                BlnCls_SearchStopCheck = False
                BlnCls_SearchStop = False
                BlnHelpListKey = False

                ' Records each text box's Enabled state before SetEnabled_SearchCtrl(False)
                ' changes the controls.
                ReDim BlnTextBoxEnabled(Cls_TextBox.Length - 1)
                For IntLoop = 0 To BlnTextBoxEnabled.Length - 1
                    BlnTextBoxEnabled(IntLoop) = Cls_TextBox(IntLoop).SetTextBox.Enabled
                Next

                BlnCls_PrintCheck = True
                SetEnabled_SearchCtrl(False)
                Dispose_GroupList(0)
                SetWaiteAnime(True)
                Cls_ServerTimer.Enabled = True
                ClsDenpyoData = New NSD_DenpyoDataInfo
                IntCls_ProgressBarCount = 0

                ' The progress maximum depends on output style and on whether total rows are
                ' wanted: display uses 5 steps, or 6 with RB_Ornament02; Excel uses 8, or 10 with
                ' totals. Any other style leaves the maximum at 0.
                IntProgressMax = 0
                Select Case Cmb_OutStyle.SelectedIndex
                    Case ClsSystemMain.NSD_PG_OutStyle.Style_Disp
                        IntProgressMax = 5
                        If RB_Ornament02.Checked Then
                            IntProgressMax = 6
                        End If
                    Case ClsSystemMain.NSD_PG_OutStyle.Style_Excel
                        IntProgressMax = 8
                        If RB_Ornament02.Checked Then
                            IntProgressMax = 10
                        End If
                End Select
                SetProgressBar(0, IntProgressMax)
                SetStatusLabel("データ検索中...")

                ClsDateCheck = New NSDDate.NSDDateCheck
                ClsUriageDenpyou = New NSDUriageDenpyou

                ' The HELPList key state is saved so the outer Finally can restore it. The Print
                ' key is relabelled as a stop key for the run, and HELPList and END are switched
                ' off until the Finally turns them back on.
                BlnHelpListKey = Cls_KeyInfo(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList)
                Cls_KeyInfo.ChangeKeyString(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_Print, "[ 中止 ]")
                Cls_KeyInfo(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList) = False
                Cls_KeyInfo(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_END) = False

                Try
                    IntReadCount = 0
                    IntHitCount = 0

                    Try
                        IntSaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                        ' One ArrayList slot for each customer group number, so a group number
                        ' must lie in 0..255 or the indexing throws. Slot 0 collects customers
                        ' with group 0, and its rows get no group name. Slots stay Nothing until
                        ' AddGroupList creates a list for them.
                        ReDim Cls_GroupList(255)
                        ReDim Cls_GroupTotalList(255)

                        '列に挿入するデータの列種別を設定
                        ReDim IntCls_SetColDataNo(NSDColumnsNo.MaxIndex)
                        ' Maps each logical column to the output slot that receives its text.
                        ' Select Case does not fall through, so the empty
                        ' ColNo_Group_SeikyuDay_Customer case keeps the identity mapping. Only
                        ' ColNo_Group_Customer_SeikyuDay swaps the pair: the date text goes into
                        ' the CustomerName slot and the customer name into the SeikyuDay slot, so
                        ' the customer column comes first.
                        For IntColNo = NSDColumnsNo.Columns_GroupName To NSDColumnsNo.MaxIndex
                            IntSetColNo = IntColNo
                            Select Case IntColNo
                                Case NSDColumnsNo.Columns_GroupName
                                Case NSDColumnsNo.Columns_SeikyuDay
                                    Select Case Cmb_Pattern.SelectedIndex
                                        Case NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer
                                        Case NSD_PG_OutColNo.ColNo_Group_Customer_SeikyuDay
                                            IntSetColNo = NSDColumnsNo.Columns_CustomerName
                                    End Select
                                Case NSDColumnsNo.Columns_CustomerName
                                    Select Case Cmb_Pattern.SelectedIndex
                                        Case NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer
                                        Case NSD_PG_OutColNo.ColNo_Group_Customer_SeikyuDay
                                            IntSetColNo = NSDColumnsNo.Columns_SeikyuDay
                                    End Select
                                Case NSDColumnsNo.Columns_Money
                            End Select
                            IntCls_SetColDataNo(IntColNo) = IntSetColNo
                        Next

                        SetStatusLabel("売上伝票 検索中...")
                        ' Search_Denpyou fills ClsSearchArg.Cls_SearchKeyList with the record
                        ' numbers read in the loop below.
                        ClsSearchArg = New NSD_PG_SetSearchArgumentInfo
                        Search_Denpyou(ClsSearchArg)

                        SetStatusLabel("売上伝票 取得中...")
                        Int64_RecodeNo = 0
                        Int64_CustomerID = 0
                        With ClsSearchArg
                            ' With no hits, a message is shown and Exit Try skips grouping and
                            ' output. The Finally blocks still run, so the UI is restored as
                            ' usual.
                            If .Cls_SearchKeyList Is Nothing OrElse .Cls_SearchKeyList.Length = 0 Then
                                Mdl_Msg.NSDMsgBox("該当する売上伝票がありません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Nothing)
                                Exit Try
                            End If

                            For IntKeyLoop = 0 To .Cls_SearchKeyList.Length - 1
                                ' A stop request ends slip reading but keeps the slips already
                                ' collected. The later loops also check IsStop, yet the output
                                ' step still runs on whatever has been built.
                                If IsStop() Then
                                    Exit For
                                End If

                                Int64_RecodeNo = .Cls_SearchKeyList(IntKeyLoop).Int64_RecodeNo
                                ClsDenpyouData = Nothing
                                ' A failed read ends the loop for all remaining keys; slips read
                                ' before it are still grouped and output.
                                If Not ClsDenpyoData.ReadDenpyouData(Int64_RecodeNo, IntSaikenStyle, ClsDenpyouData) Then
                                    Exit For
                                End If

                                ClsCommonHeader = Nothing
                                ClsMeisai = Nothing
                                With ClsDenpyouData
                                    ' ChangeStdDenpyou turns the kind-specific header and details
                                    ' into a common header. A slip for which it returns False is
                                    ' skipped without a message.
                                    If ClsUriageDenpyou.ChangeStdDenpyou(.Cls_HeaerData(0), .Cls_MeisaiData, ClsCommonHeader, ClsMeisai) Then
                                        '伝票種別毎に取引先ＩＤを取得
                                        Select Case .Cls_HeaerData(0).Int_DenpyouKind
                                            ' Every slip kind listed here takes its customer ID
                                            ' from Str_CustomerLinkNo, except D_Kashi, which
                                            ' chooses a code by IntCls_CustomerTotalStyle.
                                            Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten01
                                                With CType(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten01_Info)
                                                    Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                End With
                                            Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten02
                                                With CType(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten02_Info)
                                                    Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                End With
                                            Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Kagu
                                                With CType(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info)
                                                    Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                End With
                                            Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Kashi
                                                With CType(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info)
                                                    ' For D_Kashi, the selected total style decides
                                                    ' whether the billing, third-party, delivery or
                                                    ' chain code identifies the customer. If that code
                                                    ' gives 0, the link number is used instead, so an
                                                    ' empty chain code still groups under the ordering
                                                    ' customer.
                                                    Select Case IntCls_CustomerTotalStyle
                                                        Case NSD_PG_CustomerTotalStyle.Style_Tokuisaki
                                                            Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                        Case NSD_PG_CustomerTotalStyle.Style_Seikyusaki
                                                            Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_1Code))
                                                        Case NSD_PG_CustomerTotalStyle.Style_3Jiten
                                                            Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_3Code))
                                                        Case NSD_PG_CustomerTotalStyle.Style_Otodoke
                                                            Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_OtodokeCode))
                                                        Case NSD_PG_CustomerTotalStyle.Style_Chain
                                                            Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_ChainCode))
                                                    End Select
                                                    If Int64_CustomerID = 0 Then
                                                        Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                    End If
                                                End With
                                            Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Gyousai
                                                With CType(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Gyousai_Info)
                                                    Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                End With
                                            Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Type_C
                                                With CType(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_TypeC_Info)
                                                    Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                End With
                                            Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Type_E
                                                With CType(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_TypeE_Info)
                                                    Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                End With
                                            Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Sports
                                                With CType(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Sports_Info)
                                                    Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                End With
                                            Case NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Turnaround
                                                With CType(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Turnaround_Info)
                                                    Int64_CustomerID = CLng(Mdl_LowLevelFunction.CloneStringValue(.Str_CustomerLinkNo))
                                                End With
                                        End Select

                                        '取引先指定時は一致しない伝票を除外
                                        If IntCls_CustomerID <> 0 AndAlso IntCls_CustomerID <> Int64_CustomerID Then
                                            ' A slip that fails the customer filter is dropped
                                            ' before its customer record is looked up.
                                            Continue For
                                        End If

                                        ' The customer record supplies the group number used for
                                        ' the group filter and list slot, the customer number used
                                        ' in the sort key, and the money-kind flag used below. A
                                        ' group filter of 0 keeps every group.
                                        ClsCustomer = GetCustomerData(Int64_CustomerID)
                                        'グループ指定時は一致しない伝票を除外
                                        If IntCls_GetGroupNo <> 0 AndAlso IntCls_GetGroupNo <> ClsCustomer.Int_GroupNo Then
                                            Continue For
                                        End If

                                        ' One summary record is made per slip. The customer number
                                        ' orders the sort key, while the customer ID and closing
                                        ' day decide which records are merged later.
                                        ClsSyuukei = New NSD_PG_UriageSyuukeiInfo
                                        With ClsSyuukei
                                            .StrCls_CustomerNo = Mdl_LowLevelFunction.CloneStringValue(ClsCustomer.Str_No)
                                            .IntCls_CustomerID = Int64_CustomerID
                                            .DateCls_EndDay = ClsCommonHeader.Date_SeikyuDay
                                            .IntCls_Group = ClsCustomer.Int_GroupNo
                                        End With

                                        With ClsCommonHeader
                                            ' Int_SeikyuMoneyKbn 0 takes the cost total and 1
                                            ' takes the selling-price total, and a non-empty
                                            ' corrected total replaces the plain one. For example,
                                            ' with kind 1, TotalBaika "1200" and TeiseiTotalBaika
                                            ' "1000", the amount is 1000. Other kind values leave
                                            ' IntCls_Money untouched by this code.
                                            Select Case ClsCustomer.Int_SeikyuMoneyKbn
                                                Case 0
                                                    If String.IsNullOrEmpty(.Str_TeiseiTotalGenka) Then
                                                        ClsSyuukei.IntCls_Money = Mdl_LowLevelFunction.ConvertInt64(.Str_TotalGenka)
                                                    Else
                                                        ClsSyuukei.IntCls_Money = Mdl_LowLevelFunction.ConvertInt64(.Str_TeiseiTotalGenka)
                                                    End If
                                                Case 1
                                                    If String.IsNullOrEmpty(.Str_TeiseiTotalBaika) Then
                                                        ClsSyuukei.IntCls_Money = Mdl_LowLevelFunction.ConvertInt64(.Str_TotalBaika)
                                                    Else
                                                        ClsSyuukei.IntCls_Money = Mdl_LowLevelFunction.ConvertInt64(.Str_TeiseiTotalBaika)
                                                    End If
                                            End Select
                                        End With

                                        ' Raw per-slip records go into the list for the customer's
                                        ' group, with only a sort key. Column text is built later,
                                        ' for merged rows only.
                                        AddGroupList(Cls_GroupList(ClsCustomer.Int_GroupNo), ClsSyuukei, False, Nothing, False)
                                    End If
                                End With
                            Next
                        End With

                        '取引先グループ毎に集計
                        SetStatusLabel("取引先グループ毎に集計中...")
                        ' Condensing pass: each non-empty group list is sorted, and consecutive
                        ' records with the same closing day and customer ID are merged into one
                        ' row in Cls_GroupTotalList at the same index.
                        For IntGroupLoop = 0 To Cls_GroupList.Length - 1
                            If IsStop() Then
                                Exit For
                            End If

                            If Cls_GroupList(IntGroupLoop) IsNot Nothing AndAlso Cls_GroupList(IntGroupLoop).Count <> 0 Then
                                StrGroupName = Nothing
                                ' Group 0 rows get no group name; other groups take their name
                                ' from the customer-group table at the same index.
                                If IntGroupLoop = 0 Then
                                    StrGroupName = Nothing
                                Else
                                    StrGroupName = Mdl_Common.ClsPub_Table.MyCustomerGroupInfo.Cls_Item(IntGroupLoop).Str_Name
                                End If

                                ' Sorting by the string key puts records with the same closing day
                                ' and customer number next to each other, which the merge walk
                                ' below depends on.
                                Using ClsSort As New NSDSort.NSDArrayListDataSort
                                    ClsSort.List = Cls_GroupList(IntGroupLoop)
                                    ClsSort.ShellSort_ItemStringSort()
                                End Using

                                ' The merge walk keeps a running record and adds each following
                                ' record's amount while day and customer ID match. It adds into
                                ' the first record object itself, so that slip's entry in
                                ' Cls_GroupList also changes. Example: customer 5 on day D with
                                ' 100 and 250, then day E with 80, gives two rows: 350 and 80.
                                ClsTotalSyuukei = New NSD_PG_UriageSyuukeiInfo
                                BlnAdded = False
                                For IntItemLoop = 0 To Cls_GroupList(IntGroupLoop).Count - 1
                                    ClsItem = CType(Cls_GroupList(IntGroupLoop)(IntItemLoop), NSDSort.Item_StringSort)
                                    If IntItemLoop = 0 Then
                                        ClsTotalSyuukei = CType(ClsItem.Data, NSD_PG_UriageSyuukeiInfo)
                                    Else
                                        ClsNextSyuukei = CType(ClsItem.Data, NSD_PG_UriageSyuukeiInfo)
                                        '同じ締日・同じ取引先なら金額を合算
                                        If ClsDateCheck.DateEqual_YMD(ClsTotalSyuukei.DateCls_EndDay, ClsNextSyuukei.DateCls_EndDay) AndAlso ClsTotalSyuukei.IntCls_CustomerID = ClsNextSyuukei.IntCls_CustomerID Then
                                            ClsTotalSyuukei.IntCls_Money += ClsNextSyuukei.IntCls_Money
                                        Else
                                            ' A change of day or customer closes the current run.
                                            ' Passing True builds the run's column text, including
                                            ' the group name, before it is appended.
                                            AddGroupList(Cls_GroupTotalList(IntGroupLoop), ClsTotalSyuukei, True, StrGroupName, False)
                                            ClsTotalSyuukei = Nothing
                                            ClsTotalSyuukei = CType(ClsItem.Data, NSD_PG_UriageSyuukeiInfo)
                                        End If
                                    End If
                                Next
                                ' Flushes the last run. The Count check above guarantees the
                                ' running record holds at least one item here.
                                AddGroupList(Cls_GroupTotalList(IntGroupLoop), ClsTotalSyuukei, True, StrGroupName, False)
                            End If
                        Next

                        '合計行を付ける
                        If RB_Ornament02.Checked Then
                            ' With total rows, Cls_GroupList is reallocated to 256 empty slots and
                            ' reused to hold the merged rows together with their total rows. It
                            ' then replaces Cls_GroupTotalList.
                            ClsOutTotal = New NSD_PG_OutTotalInfo
                            Dispose_GroupList(1)
                            ReDim Cls_GroupList(255)

                            SetStatusLabel("合計計算中...")
                            ' ClsOutTotal carries sums across the walk. The customer and group
                            ' sums and the previous-row markers are reset for each group, but
                            ' Int64_TotalMoney is not, so it builds the grand total over all
                            ' groups. BeforeCustomerID starts at -1 so the first row of a group
                            ' never matches an earlier customer.
                            For IntTotalGroupLoop = 0 To Cls_GroupTotalList.Length - 1
                                If IsStop() Then
                                    Exit For
                                End If

                                If Cls_GroupTotalList(IntTotalGroupLoop) IsNot Nothing AndAlso Cls_GroupTotalList(IntTotalGroupLoop).Count <> 0 Then
                                    ClsOutTotal.Int64_GroupTotalMoney = 0
                                    ClsOutTotal.Int64_CustomerMoney = 0
                                    ClsOutTotal.Int64_BeforeCustomerID = -1
                                    ClsOutTotal.Date_BeforeDay = Nothing
                                    ClsOutTotal.Bln_CustomerTotal = False

                                    For IntTotalItemLoop = 0 To Cls_GroupTotalList(IntTotalGroupLoop).Count - 1
                                        ClsTotalItem = CType(Cls_GroupTotalList(IntTotalGroupLoop)(IntTotalItemLoop), NSDSort.Item_StringSort)
                                        ClsTotalItemSyuukei = CType(ClsTotalItem.Data, NSD_PG_UriageSyuukeiInfo)

                                        ' AddTotalGroupList runs before this row's amount is added
                                        ' to ClsOutTotal, so it sees only the sums of the rows
                                        ' before it in the group.
                                        AddTotalGroupList(ClsTotalItemSyuukei, Cls_GroupList(IntTotalGroupLoop), ClsOutTotal, True)

                                        ClsOutTotal.Int64_CustomerMoney += ClsTotalItemSyuukei.IntCls_Money
                                        ClsOutTotal.Int64_GroupTotalMoney += ClsTotalItemSyuukei.IntCls_Money
                                        ClsOutTotal.Int64_TotalMoney += ClsTotalItemSyuukei.IntCls_Money

                                        ' Rows here already have column text from the condensing
                                        ' pass, so SetOutData is False. The last argument runs
                                        ' CheckBeforeEqualItem against the rows already in the
                                        ' list.
                                        AddGroupList(Cls_GroupList(IntTotalGroupLoop), ClsTotalItemSyuukei, False, Nothing, True)
                                    Next

                                    ' After a group's last row, the final day or customer total
                                    ' and then the group total are appended, in that order.
                                    AddTotalList(NSDTotalStyle.Style_DayOrCustomer, ClsOutTotal, Cls_GroupList(IntTotalGroupLoop), True)
                                    AddTotalList(NSDTotalStyle.Style_Group, ClsOutTotal, Cls_GroupList(IntTotalGroupLoop), True)
                                End If
                            Next

                            ' The grand total is appended to the list in slot 255 after all
                            ' groups, so it comes after any rows of group 255. Cls_GroupTotalList
                            ' is then pointed at the rebuilt lists, so output reads the version
                            ' with totals.
                            AddTotalList(NSDTotalStyle.Style_Total, ClsOutTotal, Cls_GroupList(255), True)
                            Dispose_GroupList(2)
                            Cls_GroupTotalList = Cls_GroupList
                        End If

                        '出力
                        Select Case Cmb_OutStyle.SelectedIndex
                            ' The wait animation is stopped before the modal dialog opens. The
                            ' dialog gets the row lists, the column pattern and the totals flag,
                            ' which it needs to read the slot layout set by IntCls_SetColDataNo.
                            Case ClsSystemMain.NSD_PG_OutStyle.Style_Disp
                                SetWaiteAnime(False)
                                SetStatusLabel("出力中...")
                                Using Dlg As New Dialog_UriagesyuukeiOutData
                                    With Dlg
                                        .GroupTotalList = Cls_GroupTotalList
                                        .OutColNo = CType(Cmb_Pattern.SelectedIndex, NSD_PG_OutColNo)
                                        .CheckTotal = RB_Ornament02.Checked
                                        .ShowDialog()
                                    End With
                                End Using
                            Case ClsSystemMain.NSD_PG_OutStyle.Style_Excel
                                ' When BlnPub_SampleProgram is False, a message is shown and Exit
                                ' Try skips the Excel output; the Finally blocks still restore the
                                ' UI.
                                If Not Mdl_ProgramRegKeyCheck.BlnPub_SampleProgram Then
                                    Mdl_Msg.NSDMsgBox("試用状態では、Excelに出力はできません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Nothing)
                                    Exit Try
                                End If
                                OutSearchDataToExcel()
                        End Select

                    Catch ex As Exception
                        ' Any exception during reading, grouping or output is shown as a message;
                        ' the outer Finally then restores the UI as on a normal finish.
                        Mdl_Msg.NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                    Finally
                        ' Lbl_Customer is hidden and disabled after every run, whether it
                        ' succeeded, failed or was stopped.
                        With Lbl_Customer
                            .Visible = False
                            .Enabled = False
                        End With
                    End Try

                Catch ex As Exception
                Finally
                    ' Restores what the start of the run changed: progress, control enabling, the
                    ' Print key label, the saved HELPList state and the END key. BlnCls_Searching
                    ' is cleared last, so a new search cannot start before the UI is restored.
                    SetProgressBar(0, 0)
                    SetEnabled_SearchCtrl(True)
                    SetWaiteAnime(False)
                    Cls_ServerTimer.Enabled = False

                    Cls_KeyInfo.ChangeKeyString(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_Print, "[ 出力 ]")
                    Cls_KeyInfo(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList) = BlnHelpListKey
                    Cls_KeyInfo(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_END) = True

                    ToolStripStatusLabel1.Text = Nothing
                    BlnCls_Searching = False
                End Try
            End If

        Catch ex As Exception
        Finally
            ' Drops the helper objects created for this run; ClsDenpyoData is released
            ' unconditionally.
            If ClsUriageDenpyou IsNot Nothing Then
                ClsUriageDenpyou = Nothing
            End If
            If ClsDateCheck IsNot Nothing Then
                ClsDateCheck = Nothing
            End If
            ClsDenpyoData = Nothing
        End Try

        Return IntRet
    End Function

    '==================================================================================================
    '　集計データをリストに追加する
    '==================================================================================================
    Private Sub AddGroupList(ByRef ClsRef_List As ArrayList, ByVal ClsVal_Syuukei As NSD_PG_UriageSyuukeiInfo, Optional ByVal BlnVal_SetOutData As Boolean = False, Optional ByVal StrVal_GroupName As String = Nothing, Optional ByVal BlnVal_CheckBeforeEqualItem As Boolean = False)
        ' The list is passed ByRef so that a Nothing array slot, as in Cls_GroupList or
        ' Cls_GroupTotalList, gets a new ArrayList stored back into the caller's array. An
        ' exception at any step ends the call without adding the item.
        Try
            If ClsRef_List Is Nothing Then
                ClsRef_List = New ArrayList
            End If

            Dim ClsItem As NSDSort.Item_StringSort
            Dim StrSortKey As String = Nothing

            '並び替えのキーを作成
            Select Case Cmb_Pattern.SelectedIndex
                ' Date-first key: "yyyy/MM/dd", one space, then the customer number padded with
                ' spaces to 11 characters. For example, customer "123" becomes "123" followed by 8
                ' spaces. The fixed-width date sorts chronologically as a string. PadRight does
                ' not shorten numbers longer than 11, and a pattern other than these two leaves
                ' the key Nothing.
                Case NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer
                    StrSortKey = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", ClsVal_Syuukei.DateCls_EndDay)
                    StrSortKey &= Space(1)
                    If String.IsNullOrEmpty(ClsVal_Syuukei.StrCls_CustomerNo) Then
                        StrSortKey &= Space(11)
                    Else
                        StrSortKey &= ClsVal_Syuukei.StrCls_CustomerNo.PadRight(11, CChar(Space(1)))
                    End If
                ' Customer-first key, with the same 11-character padding and date format, so one
                ' customer's closing days sort together.
                Case NSD_PG_OutColNo.ColNo_Group_Customer_SeikyuDay
                    If String.IsNullOrEmpty(ClsVal_Syuukei.StrCls_CustomerNo) Then
                        StrSortKey = Space(11)
                    Else
                        StrSortKey = ClsVal_Syuukei.StrCls_CustomerNo.PadRight(11, CChar(Space(1)))
                    End If
                    StrSortKey = StrSortKey & Space(1) & Cls_Date.GetDay_DateFormat("yyyy/MM/dd", ClsVal_Syuukei.DateCls_EndDay)
            End Select

            '出力用データを作成
            If BlnVal_SetOutData Then
                ' Each call with SetOutData replaces the record's Cls_OutData array with fresh
                ' cells for every column, with left and right borders set to none.
                ReDim ClsVal_Syuukei.Cls_OutData(NSDColumnsNo.MaxIndex)
                For IntColNo As NSDColumnsNo = NSDColumnsNo.Columns_GroupName To NSDColumnsNo.MaxIndex
                    ClsVal_Syuukei.Cls_OutData(IntColNo) = New NSD_PG_UriageSyuukeiDataInfo
                Next

                For IntDataColNo As NSDColumnsNo = NSDColumnsNo.Columns_GroupName To NSDColumnsNo.MaxIndex
                    ClsVal_Syuukei.Cls_OutData(IntDataColNo).Int_Boder_Left = NSDOutPg.NSD_Out_BorderStyle.Style_None
                    ClsVal_Syuukei.Cls_OutData(IntDataColNo).Int_Boder_Right = NSDOutPg.NSD_Out_BorderStyle.Style_None

                    Dim IntSetColNo As NSDColumnsNo
                    Dim StrOutData As String = Nothing

                    ' The text for logical column IntDataColNo is written into slot IntSetColNo.
                    ' For example, under ColNo_Group_Customer_SeikyuDay the formatted date goes
                    ' into the CustomerName slot, and the customer name into the SeikyuDay slot.
                    IntSetColNo = IntCls_SetColDataNo(IntDataColNo)
                    Select Case IntDataColNo
                        Case NSDColumnsNo.Columns_GroupName
                            StrOutData = Mdl_LowLevelFunction.CloneStringValue(StrVal_GroupName)
                        Case NSDColumnsNo.Columns_SeikyuDay
                            StrOutData = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", ClsVal_Syuukei.DateCls_EndDay)
                        Case NSDColumnsNo.Columns_CustomerName
                            ' The customer name is looked up again from the stored ID, so each
                            ' merged row shows that customer's Str_RName.
                            Dim ClsCustomer As NSDSystemTable.NSDTbl_CustomerCommonInfo = GetCustomerData(ClsVal_Syuukei.IntCls_CustomerID)
                            StrOutData = ClsCustomer.Str_RName
                        Case NSDColumnsNo.Columns_Money
                            ' Money is formatted with thousands separators and no decimals. For
                            ' example, 1234567 becomes "1,234,567" and -1234 becomes "-1,234".
                            StrOutData = ClsVal_Syuukei.IntCls_Money.ToString("#,0")
                    End Select
                    ClsVal_Syuukei.Cls_OutData(IntSetColNo).StrCls_OutData = StrOutData
                Next
            End If

            If BlnVal_CheckBeforeEqualItem Then
                ' CheckBeforeEqualItem runs before the append, so it sees only the rows added
                ' earlier to this list.
                CheckBeforeEqualItem(ClsRef_List, ClsVal_Syuukei)
            End If

            ' The sort key and the summary record are wrapped together so a later
            ' ShellSort_ItemStringSort can order records by key. Until then the list keeps the
            ' order of appending.
            ClsItem = New NSDSort.Item_StringSort(StrSortKey, ClsVal_Syuukei)
            ClsRef_List.Add(ClsItem)

        Catch ex As Exception
        End Try
    End Sub

End Class
