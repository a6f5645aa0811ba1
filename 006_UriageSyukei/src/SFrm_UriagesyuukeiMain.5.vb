' This form part collects the search conditions when the print button is pressed and then starts
' the search through GetSearchDataList. The billing start and end dates go into paired class-level
' string and date arrays, and at least one of them must be valid. The group number, the customer
' ID and the total style are stored in class fields before the search runs; the customer ID comes
' from the customer box's Tag or, failing that, from an exact-match lookup on the customer file.
' Pressing the button again while a search is running only raises the stop flag. The part also
' toggles the search controls, shows the customer help list, and rebuilds a text box's calendar
' dialog.
Partial Public Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form

    '請求年月日（開始）を年月日形式のString型と、日付型に変換し一時記憶しておく。

    Private Sub Btn_PrintOut_Click_Sub()
        ' Every exception is caught and dropped here, so any failure simply ends the click with no
        ' message.
        Try
            If Not BlnCls_Searching Then
                Dim IntLcl_DateCount As Integer = 0

                For IntLcl_SEIndex As CYRIBEX_SE_Index = CYRIBEX_SE_Index.Index_Start To CYRIBEX_SE_Index.Index_End
                    ' Both slots are cleared first so that an empty or invalid box yields Nothing
                    ' instead of the value from an earlier press.
                    StrCls_SeikyuYMD(IntLcl_SEIndex) = Nothing
                    DateCls_SeikyuYMD(IntLcl_SEIndex) = Nothing

                    Dim IntLcl_TextBoxIndex As CYRIBEX_PG_TextBox_Index = CYRIBEX_PG_TextBox_Index.Index_SeikyuDay1
                    Select Case IntLcl_SEIndex
                        Case CYRIBEX_SE_Index.Index_Start
                            IntLcl_TextBoxIndex = CYRIBEX_PG_TextBox_Index.Index_SeikyuDay1
                        Case CYRIBEX_SE_Index.Index_End
                            IntLcl_TextBoxIndex = CYRIBEX_PG_TextBox_Index.Index_SeikyuDay2
                    End Select

                    ' The string is filled only when the box parses as a date, and it is
                    ' reformatted to yyyy/MM/dd; otherwise it stays Nothing and the next check
                    ' fails.
                    If Cls_Date.IsDateData(Cls_TextBox(IntLcl_TextBoxIndex).SetTextBox.Text) Then
                        StrCls_SeikyuYMD(IntLcl_SEIndex) = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", Cls_Date.GetDateTime(Cls_TextBox(IntLcl_TextBoxIndex).SetTextBox.Text), True)
                    End If

                    ' Counts the usable bounds. If only the start box is valid, the count is 1 and
                    ' the search goes ahead; if both boxes are empty or invalid, the count is 0.
                    If Cls_Date.IsDateData(StrCls_SeikyuYMD(IntLcl_SEIndex)) Then
                        DateCls_SeikyuYMD(IntLcl_SEIndex) = Cls_Date.GetDateTime(StrCls_SeikyuYMD(IntLcl_SEIndex))
                        IntLcl_DateCount += 1
                    End If
                Next

                ' A search with neither bound is refused with a message.
                If IntLcl_DateCount = 0 Then
                    Mdl_Msg.NSDMsgBox("開始請求日または終了請求日のどちらかは、指定してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Nothing)
                    Exit Sub
                End If

                IntCls_GetGroupNo = Mdl_LowLevelFunction.ConvertInt32(Cls_TextBox(CYRIBEX_PG_TextBox_Index.Index_GroupNo).SetTextBox.Text)

                ' A Tag on the customer box is taken as the customer ID. Without a Tag, the ID is
                ' 0 and the lookup below is tried.
                If Cls_TextBox(CYRIBEX_PG_TextBox_Index.Index_Customer).SetTextBox.Tag Is Nothing Then
                    IntCls_CustomerID = 0
                Else
                    IntCls_CustomerID = Mdl_LowLevelFunction.ConvertInt64(Cls_TextBox(CYRIBEX_PG_TextBox_Index.Index_Customer).SetTextBox.Tag)
                End If

                ' The fallback lookup uses the typed customer text as the single start key.
                If IntCls_CustomerID = 0 AndAlso Cls_TextBox(CYRIBEX_PG_TextBox_Index.Index_Customer).SetTextBox.Text IsNot Nothing Then
                    Dim Cls_SearchArgInfo As New CYRIBEX_PG_SetSearchArgumentInfo
                    Dim IntLcl_StartDataCount As Integer = 0

                    With Cls_SearchArgInfo
                        .IntCls_SearchInfoNo = 0
                        .Cls_FileInfo = Cls_CustomerFileInfo
                        IntLcl_StartDataCount = 1
                        ReDim .StrCls_StartData(IntLcl_StartDataCount - 1)
                        .StrCls_StartData(0) = Mdl_LowLevelFunction.CloneStringValue(Cls_TextBox(CYRIBEX_PG_TextBox_Index.Index_Customer).SetTextBox.Text)
                    End With

                    SetSearchArgumentInfo(Cls_SearchArgInfo, True)

                    With Cls_SearchArgInfo
                        ' The first key is set to an exact match, so the text must equal a stored
                        ' key.
                        .IntCls_GetStyle(0) = NSDDataFile.NSD_SEARCH_GET_STYLE.GET_EQUAL
                    End With

                    ' At most one key is requested from the search.
                    Dim IntLcl_GetMaxCount As Integer = 1
                    Dim BlnLcl_GetResult As Boolean = False

                    With Cls_SearchArgInfo
                        ' Both handlers are attached only for this call. They are removed in
                        ' Finally, even if the search throws, so later uses of the shared
                        ' ClsPub_DataFile do not raise them.
                        AddHandler Mdl_Common.ClsPub_DataFile.Event_SearchOneDataCheck, AddressOf SearchOneDataCheckEventHandler
                        AddHandler Mdl_Common.ClsPub_DataFile.Event_SearchGetOneData, AddressOf SearchGetCustomerOneDataEventHandler
                        Try
                            BlnLcl_GetResult = Mdl_Common.ClsPub_DataFile.GetInputSearchKeyData(.Cls_SearchArgumentInfo, .IntCls_GetStyle, .IntCls_GetEndStyle, .Cls_FSearchInfo, .IntCls_SearchInfoNo, .Cls_SearchKeyList, IntLcl_GetMaxCount, NSDDataFile.NSD_SEARCH_GET_STYLE_LARGE_SAMLL.STYLE_SMALL, False)
                        Catch ex As Exception
                        Finally
                            RemoveHandler Mdl_Common.ClsPub_DataFile.Event_SearchGetOneData, AddressOf SearchGetCustomerOneDataEventHandler
                            RemoveHandler Mdl_Common.ClsPub_DataFile.Event_SearchOneDataCheck, AddressOf SearchOneDataCheckEventHandler
                        End Try
                    End With

                    ' The ID is taken only when exactly one key comes back; in every other case it
                    ' stays 0.
                    If Cls_SearchArgInfo.Cls_SearchKeyList IsNot Nothing AndAlso Cls_SearchArgInfo.Cls_SearchKeyList.Length = 1 Then
                        IntCls_CustomerID = Cls_SearchArgInfo.Cls_SearchKeyList(0).Int64_RecodeNo
                    End If
                End If

                ' The combo's index is cast directly to the enum, so the order of the items must
                ' match the enum's values.
                IntCls_CustomerTotalStyle = CType(Cmb_CustomerTotalStyle.SelectedIndex, CYRIBEX_PG_CustomerTotalStyle)

                GetSearchDataList()
            Else
                ' The same button acts as a stop request while BlnCls_Searching is set.
                BlnCls_SearchStopCheck = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetEnabled_SearchCtrl(ByVal BlnVal_Enabled As Boolean)
        Try
            TSMI_File.Enabled = BlnVal_Enabled
            TSMI_Visible.Enabled = BlnVal_Enabled
            ' The Tool menu is changed only when it is visible, so a hidden Tool menu keeps its
            ' current Enabled state.
            If TSMI_Tool.Visible Then
                TSMI_Tool.Enabled = BlnVal_Enabled
            End If
            TSMI_HELP.Enabled = BlnVal_Enabled

            GB_SeikyuDay.Enabled = BlnVal_Enabled
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Btn_HelpList_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim IntLcl_TextBoxIndex As CYRIBEX_PG_TextBox_Index = GetTextIndexNo(sender)
            Btn_HelpList_Click_Sub(IntLcl_TextBoxIndex)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Btn_HelpList_Click_Sub(ByVal IntVal_TextBoxIndex As CYRIBEX_PG_TextBox_Index)
        Try
            ' Only the customer box has a help list; other indexes do nothing.
            Select Case IntVal_TextBoxIndex
                Case CYRIBEX_PG_TextBox_Index.Index_Customer
                    ' BlnCls_HelpShow blocks a second dialog from opening while one is open. It is
                    ' reset in Finally so that a failure does not lock the help list.
                    If Not BlnCls_HelpShow Then
                        BlnCls_HelpShow = True
                        Try
                            ' Records which box opened the dialog before it is shown, and the
                            ' dialog's Tag is cleared.
                            IntCls_HelpTextBoxIndex = IntVal_TextBoxIndex
                            With Cls_HelpList(NSDSystemTable.TableNo.Tbl_CustomerCommonInfo)
                                .Tag = Nothing
                                .ShowDialog()
                            End With
                        Catch ex As Exception
                        Finally
                            BlnCls_HelpShow = False
                        End Try
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SubFormClose(ByVal sender As Object)
        Try
            With CType(sender, NSDTextBox)
                ' Acts only when the dialog's Tag holds a month calendar. It disposes the old
                ' dialog and builds a new Dialog_Calender whose Tag is its own Month_Calender, so
                ' the same condition holds on the next close.
                If .SetDialogForm IsNot Nothing AndAlso .SetDialogForm.Tag IsNot Nothing AndAlso TypeOf .SetDialogForm.Tag Is NSDCtrl.NSDCalendar.NSDMonthCalendar Then
                    Dispose_SubForm(CType(sender, NSDTextBox))
                    .SetDialogForm = New NSDCtrl.Dialog_Calender()
                    .SetDialogForm.Tag = CType(.SetDialogForm, NSDCtrl.Dialog_Calender).Month_Calender
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
