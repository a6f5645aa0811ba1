Imports NSDSort

''' <summary>
''' Hands the caller's item to the dialog by reference and edits a clone of it while the dialog is
''' open. Load clones DataItemInfo, builds a list of all items sorted by ID, then calls
''' SetCtrl(True) to lay out the panels and fill the controls from the clone. OK calls
''' SetCtrl(False), which writes the controls back into the caller's own object, so there is no
''' separate return value. Linked items are edited by opening a nested instance of this same dialog
''' with OtherItem False and NotViewStateInfo True. FileStyle, DataItemInfo and DenpyouDataItemInfo
''' must be set before ShowDialog, because Load reads them once.
''' </summary>
Public Class Dialog_ItemProperty


    ' OK button
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' The work happens in OK_Button_Click_Sub, which shows its own error message. This outer
        ' Catch is empty, so any other exception is dropped and never escapes the click handler.
        Try

            OK_Button_Click_Sub()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' SetCtrl(False) is the only step that writes the controls into the caller's item. Cancel
    ''' skips it, so none of those field writes reach the item. A write error is shown, and
    ''' OK is not returned if writing stops part way, though the fields written before the error
    ''' keep their new values.
    ''' </summary>
    Private Sub OK_Button_Click_Sub()

        Try

            ' SetCtrl(False) rethrows write errors, so the DialogResult line is reached only when
            ' every field was written. On failure the Catch below shows the message and the dialog
            ' stays open, so the user can retry or cancel.
            SetCtrl(False)

            ' For a dialog shown with ShowDialog, this value is what the caller's ShowDialog call
            ' returns. Close then ends the modal loop.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' The message box is owned by this dialog, so it stays in front of it. The controls
            ' keep what the user typed.
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try

    End Sub


    ' Cancel button
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        ' This is the same wrapper pattern as the OK handler. The empty Catch drops any failure
        ' while closing.
        Try

            Cancel_Button_Click_Sub()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Cancel_Button_Click_Sub()

        ' Cancel does not call SetCtrl and does not touch Cls_SelectedItemInfo. The caller only
        ' sees DialogResult.Cancel come back from ShowDialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Picks the branch in every file-style Select Case in this class. CSV uses a column number and
    ''' stores the digit counts as 0. Record uses a start position with a digit count and decimals.
    ''' A value that matches neither case skips those blocks entirely.
    ''' </summary>
    Private IntCls_FileStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

    ''' <summary>
    ''' Holds the full item array from the caller. Load turns it into the sorted Cls_ItemList,
    ''' GetDenpyouDataItemInfo offers it for Type_HeaderMeisaiEqual, and Btn_Other_AddOrEdit hands
    ''' an array copy of it to each nested dialog.
    ''' </summary>
    Private Cls_DenpyouData_ItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>
    ''' Holds one Item_StringSort per entry of Cls_DenpyouData_ItemInfo, keyed by the zero-padded
    ''' ID. Load rebuilds it, and FormClosed clears it and drops it.
    ''' </summary>
    Private Cls_ItemList As ArrayList = Nothing
    ''' <summary>
    ''' Set through DataItemInfo to the caller's own object. The caller therefore sees the writes
    ''' made by SetCtrl(False) through its own reference, and Btn_Other_AddOrEdit relies on this for
    ''' nested dialogs.
    ''' </summary>
    Private Cls_SelectedItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>
    ''' Made by Clone at Load. SetCtrl(True) fills the controls from it. StartCheckDataCheck and the
    ''' macro dialog change it. SetCtrl(False) reads its data style and macro fields when writing
    ''' back.
    ''' </summary>
    Private Cls_SelectedItemInfoTmp As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>
    ''' When True, the read-only CSV column box shows SettingColNo instead of the stored column, so
    ''' OK stores SettingColNo minus 1. For example, a SettingColNo of 4 shows 4 and is saved as 3.
    ''' </summary>
    Private BlnCls_SetColNo As Boolean = False
    ''' <summary>
    ''' Read only when SetColNo is True, so the -1 default is not shown on its own.
    ''' </summary>
    Private IntCls_SetColNo As Integer = -1
    ''' <summary>
    ''' Pixel top of the first visible panel in the normal layout. The nested layout does not use it
    ''' and places P_Data at 0.
    ''' </summary>
    Private IntCls_Top As Integer = 12
    ''' <summary>
    ''' Read once in SetCtrl(True). It changes the clone, not the caller's item, and has no effect
    ''' on items whose style is not data-check.
    ''' </summary>
    Private BlnCls_StartCheckDataCheck As Boolean = False

    ''' <summary>
    ''' Copied to Cancel_Button.Enabled at the end of Load, after SetCtrl(True) has returned.
    ''' </summary>
    Private BlnCls_CancelEnabled As Boolean = True

    ''' <summary>
    ''' True by default, so a dialog opened directly can edit linked items unless the caller
    ''' switches this off. The linked items are written back only for CSV files.
    ''' </summary>
    Private BlnCls_OtherItem As Boolean = True

    ''' <summary>
    ''' Per-section arrays. GetDenpyouDataItemInfo is the only method that reads them, picking one
    ''' by IntCls_ReadDataType when the linked-item picker opens.
    ''' </summary>
    Private Cls_DenpyouData_HeaderFooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    Private Cls_DenpyouData_HeaderItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    Private Cls_DenpyouData_MeisaiItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    Private Cls_DenpyouData_FooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>
    ''' Defaults to Type_HeaderMeisaiEqual. Under that type the picker is offered
    ''' Cls_DenpyouData_ItemInfo rather than one of the section arrays.
    ''' </summary>
    Private IntCls_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual

    ''' <summary>
    ''' Read once in SetCtrl(True). True hides every panel except P_Data, and the data-check and
    ''' position controls are then neither shown nor laid out.
    ''' </summary>
    Private BlnCls_NotViewStateInfo As Boolean = False

    ''' <summary>
    ''' Must be set before ShowDialog. SetCtrl(True) reads it once at Load to lay out the panels and
    ''' add the list columns, and later writes and list rows assume those same columns.
    ''' </summary>
    Public Property FileStyle() As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE
        Get

            FileStyle = IntCls_FileStyle

        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE)

            IntCls_FileStyle = value

        End Set
    End Property
    ''' <summary>
    ''' Read at Load without a Nothing check. Btn_Other_AddOrEdit also passes a shallow array copy
    ''' of it to nested dialogs.
    ''' </summary>
    Public Property DenpyouDataItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
        Get

            DenpyouDataItemInfo = Cls_DenpyouData_ItemInfo

        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

            Cls_DenpyouData_ItemInfo = value

        End Set
    End Property

    Public Property DenpyouData_HeaderFooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
        Get

            DenpyouData_HeaderFooterItemInfo = Cls_DenpyouData_HeaderFooterItemInfo

        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

            Cls_DenpyouData_HeaderFooterItemInfo = value

        End Set
    End Property

    Public Property DenpyouData_HeaderItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
        Get

            DenpyouData_HeaderItemInfo = Cls_DenpyouData_HeaderItemInfo

        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

            Cls_DenpyouData_HeaderItemInfo = value

        End Set
    End Property

    Public Property DenpyouData_MeisaiItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
        Get

            DenpyouData_MeisaiItemInfo = Cls_DenpyouData_MeisaiItemInfo

        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

            Cls_DenpyouData_MeisaiItemInfo = value

        End Set
    End Property

    Public Property DenpyouData_FooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
        Get

            DenpyouData_FooterItemInfo = Cls_DenpyouData_FooterItemInfo

        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

            Cls_DenpyouData_FooterItemInfo = value

        End Set
    End Property

    ''' <summary>
    ''' Read each time the linked-item picker opens, not at Load. The array offered therefore
    ''' follows the value at click time.
    ''' </summary>
    Public Property ReadDataType() As NSD_DenpyoDataInfo.NSDReadData_Type
        Get

            ReadDataType = IntCls_ReadDataType

        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSDReadData_Type)

            IntCls_ReadDataType = value

        End Set
    End Property

    ''' <summary>
    ''' The getter returns the same object the caller set. After OK, the written fields can be read
    ''' through either reference.
    ''' </summary>
    Public Property DataItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
        Get

            DataItemInfo = Cls_SelectedItemInfo

        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

            Cls_SelectedItemInfo = value

        End Set
    End Property
    Public Property StartCheckDataCheck() As Boolean
        Get

            StartCheckDataCheck = BlnCls_StartCheckDataCheck

        End Get
        Set(ByVal value As Boolean)

            BlnCls_StartCheckDataCheck = value

        End Set
    End Property

    Public Property CancelEnabled() As Boolean
        Get

            CancelEnabled = BlnCls_CancelEnabled

        End Get
        Set(ByVal value As Boolean)

            BlnCls_CancelEnabled = value

        End Set
    End Property

    Public Property SetColNo() As Boolean
        Get

            SetColNo = BlnCls_SetColNo

        End Get
        Set(ByVal value As Boolean)

            BlnCls_SetColNo = value

        End Set
    End Property

    Public Property SettingColNo() As Integer
        Get

            SettingColNo = IntCls_SetColNo

        End Get
        Set(ByVal value As Integer)

            IntCls_SetColNo = value

        End Set
    End Property

    Public Property OtherItem() As Boolean
        Get

            OtherItem = BlnCls_OtherItem

        End Get
        Set(ByVal value As Boolean)

            BlnCls_OtherItem = value

        End Set
    End Property

    Public Property NotViewStateInfo() As Boolean
        Get

            NotViewStateInfo = BlnCls_NotViewStateInfo

        End Get
        Set(ByVal value As Boolean)

            BlnCls_NotViewStateInfo = value

        End Set
    End Property

    Private Sub Dialog_ItemProperty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Mono lays a number box's edit area under its spin buttons, where a right-aligned value is hidden.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            ' Only these five number boxes are realigned. Every other control keeps its designer
            ' alignment.
            For Each ClsNud As NumericUpDown In New NumericUpDown() {NUD_GetNo, NUD_Decimal, NUD_KetaSuu, NUD_Sign_KetaSuu, NUD_AddCrLf}
                ClsNud.TextAlign = HorizontalAlignment.Left
            Next
        End If

        Try

            ' Everything edited before OK lives on this clone. Cls_SelectedItemInfo is written
            ' only by SetCtrl(False). DataItemInfo and DenpyouDataItemInfo must be set before the
            ' dialog is shown: if either is Nothing, the Catch below swallows the error and
            ' neither SetCtrl(True) nor the Cancel enable step runs.
            Cls_SelectedItemInfoTmp = Cls_SelectedItemInfo.Clone
            ' The title is the clone's Name in brackets followed by a fixed suffix.
            Me.Text = "[" & Cls_SelectedItemInfoTmp.Name & "]のプロパティ"

            ' Reuses a list left over from an earlier Load, so a second set of entries is never
            ' stacked onto it.
            If Cls_ItemList IsNot Nothing Then
                Cls_ItemList.Clear()
            Else
                Cls_ItemList = New ArrayList
            End If

            Dim Item_StringSortInfo As NSDSort.Item_StringSort
            Dim i As Integer

            ' An empty array runs the loop zero times, which leaves an empty list. The sort and
            ' SetCtrl(True) still run.
            For i = 0 To Cls_DenpyouData_ItemInfo.Length - 1

                ' IDs are padded to five digits so that string order matches numeric order. IDs 7
                ' and 12 become "00007" and "00012" and sort as 7, 12, whereas unpadded "12" would
                ' sort before "7". An ID of 100000 or more keeps its full length, so 100000 sorts
                ' before 99999.
                Item_StringSortInfo = New NSDSort.Item_StringSort(Cls_DenpyouData_ItemInfo(i).IntCls_ID.ToString.PadLeft(5, "0"), Cls_DenpyouData_ItemInfo(i))
                Cls_ItemList.Add(Item_StringSortInfo)

            Next

            ' The sorter is disposed when the Using ends. The list it was given stays owned by
            ' this form.
            Using NSDArray_ItemSort As New NSDSort.NSDArrayListDataSort()

                With NSDArray_ItemSort

                    .List = Cls_ItemList
                    .ShellSort_ItemStringSort()

                End With

            End Using

            ' Runs after the clone and the list exist, because it reads the clone throughout. Its
            ' own load errors are shown inside SetCtrl and do not reach the Catch here.
            SetCtrl(True)

            ' CancelEnabled False disables only the Cancel button.
            Cancel_Button.Enabled = BlnCls_CancelEnabled

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Dialog_ItemProperty_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try

            ' The sorted list belongs to this dialog and is released when it closes.
            If Cls_ItemList IsNot Nothing Then

                ' Clear drops the references to the sort wrappers before the field is set to
                ' Nothing.
                Cls_ItemList.Clear()
                Cls_ItemList = Nothing

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' With True, this fills the controls from the clone and lays out the panels. With False, it
    ''' writes the controls back into Cls_SelectedItemInfo. A load error is shown and disables
    ''' OK, and a write error is passed on to the caller.
    ''' </summary>
    Private Sub SetCtrl(ByVal BlnVal_Set As Boolean)

        ' Shared flag for the layout code. True shows the digit-count and decimal controls (record
        ' files), and False hides them (CSV). It is set again before the data-column block and
        ' before the sign-column block.
        Dim BlnLoc_ColNoGet As Boolean = True
        Dim IntLoc_ColNo As Integer
        Dim IntLoc_Index As Integer
        Dim IntLoc_SelectIndex As Integer
        Dim SizeLoc_Panel As Size
        Dim SizeLoc_Form As Size

        Try

            ' False is the write path for OK, and the Else path fills the controls at Load. The
            ' two paths must stay in step: a control that is filled below but not read back here
            ' loses its edits.
            If BlnVal_Set = False Then

                ' GetDataValue reads the value held by the selected combo entry, which is the
                ' style value each entry was added with in SetCtrl(True). The helper is disposed
                ' once the writes end.
                Using Cls_CmnItmDat As New NSDClass.NSD_CommonItemData

                    Dim IntLoc_Cnt As Integer = 0
                    Dim IntLoc_WkCnt As Integer = 0

                    ' The style is read from the clone, because the writes below go to the
                    ' caller's item.
                    Dim DenpyouDataStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE = Cls_SelectedItemInfoTmp.ItemDataStyle

                    ' Fields are written in this order: check text and flag, data position,
                    ' extraction, sign, macro, line breaks, added data, setting style, linked
                    ' items. If a conversion throws part way, for example on the sign column,
                    ' everything before it is already changed.
                    With Cls_SelectedItemInfo

                        Select Case DenpyouDataStyle

                            ' Only data-check items have Txt_DataCheck written. Any other item
                            ' keeps its existing check text.
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck

                                .DataCheckData = Txt_DataCheck.Text

                        End Select

                        ' The check flag is written for every data style, even when P_DataCheck
                        ' was hidden.
                        .DataCheck = Chk_DataCheck.Checked

                        Select Case IntCls_FileStyle

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                                ' The same client-wide display setting that SetCtrl(True) used to
                                ' show the column decides how it is read back. A column shown as a
                                ' number is read as a number, and one shown as letters is read as
                                ' letters.
                                Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number

                                        .DataStateNo = Mdl_LowLevelFunction.ConvertInt32(Txt_DataState1.Text)

                                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet

                                        ' NSDExcel converts the letter form back to a 1-based
                                        ' number. It is created and disposed for each conversion.
                                        Using Col_Excel As New NSDExcel

                                            .DataStateNo = Col_Excel.ConvertAlphabetToNumber(Txt_DataState1.Text)

                                        End Using

                                End Select

                                ' The column is shown 1-based but stored 0-based. Entering 3, or
                                ' "C" in letter mode, stores 2. A value of 0 or below is kept as
                                ' it is, so 0 and 1 both end up as index 0.
                                If .DataStateNo > 0 Then
                                    .DataStateNo -= 1
                                End If

                                ' A CSV column is taken whole, so the digit count and decimal
                                ' places are stored as 0, whatever the hidden controls hold.
                                .DataKetaSuu = 0
                                .DecimalSuu = 0

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                                ' A record start position is read as a number whatever the letter
                                ' display setting is.
                                .DataStateNo = Mdl_LowLevelFunction.ConvertInt32(Txt_DataState1.Text)

                                ' Record start positions follow the same rule: a typed 1 means the
                                ' first character and is stored as 0.
                                If .DataStateNo > 0 Then
                                    .DataStateNo -= 1
                                End If

                                ' Unlike CSV, the digit count and decimals come straight from the
                                ' number boxes, which are visible only in record mode.
                                .DataKetaSuu = NUD_KetaSuu.Value
                                .DecimalSuu = NUD_Decimal.Value

                        End Select

                        .GetNoStyle = Cls_CmnItmDat.GetDataValue(Cmb_GetNoStyle)
                        ' NUD_GetNo is saved even when index 0 has disabled it. An item set to get
                        ' everything therefore keeps the last digit count shown, and it reappears
                        ' next time.
                        .GetNo = NUD_GetNo.Value
                        .ZeroStyle = Cls_CmnItmDat.GetDataValue(Cmb_ZeroStyle)
                        .GetDataStyle = Cls_CmnItmDat.GetDataValue(Cmb_GetDataStyle)

                        ' Sign settings are written whether or not the box is ticked. Unticking
                        ' only disables P_Sign, so its values survive for later use.
                        .BlnCls_SetNumberSign = Chk_SetNumberSign.Checked
                        Select Case IntCls_FileStyle

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                                Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number

                                        ' Same conversion as the data column, applied to the sign
                                        ' column text.
                                        .IntCls_SetNumberSign_StartNo = Mdl_LowLevelFunction.ConvertInt32(Txt_Sign_DataState.Text)

                                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet

                                        Using Col_Excel As New NSDExcel

                                            .IntCls_SetNumberSign_StartNo = Col_Excel.ConvertAlphabetToNumber(Txt_Sign_DataState.Text)

                                        End Using

                                End Select

                                ' The sign column uses the same 1-based display and 0-based
                                ' storage as the data column, and its digit count is stored as 0
                                ' for CSV.
                                If .IntCls_SetNumberSign_StartNo > 0 Then
                                    .IntCls_SetNumberSign_StartNo -= 1
                                End If

                                .IntCls_SetNumberSign_KetaSuu = 0

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                                ' Record sign positions are typed as numbers, 1-based on screen.
                                ' For example, typing 5 stores 4.
                                .IntCls_SetNumberSign_StartNo = Mdl_LowLevelFunction.ConvertInt32(Txt_Sign_DataState.Text)

                                If .IntCls_SetNumberSign_StartNo > 0 Then
                                    .IntCls_SetNumberSign_StartNo -= 1
                                End If

                                .IntCls_SetNumberSign_KetaSuu = NUD_Sign_KetaSuu.Value

                        End Select

                        ' The plus and minus texts are stored exactly as typed, including empty
                        ' strings.
                        .StrCls_SetNumberSign_Plus = Txt_Sign_Plus.Text
                        .StrCls_SetNumberSign_Minus = Txt_Sign_Minus.Text

                        ' The macro dialog edits the clone, not the caller's item, so its text
                        ' reaches the item only here. The flag copied from the clone is then
                        ' replaced by the checkbox.
                        .StrCls_Macro = Cls_SelectedItemInfoTmp.StrCls_Macro
                        .BlnCls_Macro = Cls_SelectedItemInfoTmp.BlnCls_Macro

                        .BlnCls_Macro = Chk_Macro.Checked

                        .IntCls_AddBeforeCrLf = NUD_AddCrLf.Value

                        With LV_AddData

                            ' The array is rebuilt from the row Tags in the list's current order,
                            ' so the № shown is only a display index. An empty list stores
                            ' Nothing, not an empty array.
                            If .Items.Count = 0 Then

                                Cls_SelectedItemInfo.Cls_AddStyle = Nothing

                            Else

                                Cls_SelectedItemInfo.Cls_AddStyle = Nothing
                                ' ReDim without Preserve makes a new array sized to the row count.
                                ' The previous array object is replaced, not modified.
                                ReDim Cls_SelectedItemInfo.Cls_AddStyle(.Items.Count - 1)

                                For i As Integer = 0 To Cls_SelectedItemInfo.Cls_AddStyle.Length - 1

                                    ' Each Tag is stored as it is, so the array holds the same
                                    ' objects the rows carry, in the rows' current order.
                                    Cls_SelectedItemInfo.Cls_AddStyle(i) = .Items(i).Tag

                                Next

                            End If

                        End With

                        ' The setting style is written for both file styles.
                        .IntCls_SettingStyle = Cls_CmnItmDat.GetDataValue(Cmb_DataSetting)

                        Select Case IntCls_FileStyle

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                                ' Linked items are written only for CSV files and only when this
                                ' dialog allows them. Otherwise Cls_OtherItem keeps its previous
                                ' value. An empty list stores Nothing.
                                If OtherItem = True Then

                                    .Cls_OtherItem = Nothing

                                    With LV_OtherItem

                                        If .Items.Count > 0 Then

                                            ' A fresh array sized to the rows, as for Cls_AddStyle
                                            ' above. Its entries are the row Tags, the objects
                                            ' that the nested dialogs wrote into.
                                            ReDim Cls_SelectedItemInfo.Cls_OtherItem(.Items.Count - 1)

                                            For i As Integer = 0 To .Items.Count - 1

                                                Cls_SelectedItemInfo.Cls_OtherItem(i) = .Items(i).Tag

                                            Next

                                        End If

                                    End With

                                End If
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                        End Select

                    End With

                End Using

            Else

                If BlnVal_Set = True Then

                    ' Running y position in pixels where the next panel starts. Each panel block
                    ' moves it to that panel's bottom.
                    Dim SngLoc_YPt As Integer = 0

                    ' Panels are stacked down from IntCls_Top, and the client height is cut to the
                    ' bottom of the last visible panel plus 45. That margin leaves room for the
                    ' OK/Cancel row, which is anchored to the bottom. With the designer sizes, a
                    ' CSV data-check item puts P_Data1 at 12+23+5 = 40, P_Data at 118 and P_Data2
                    ' at 525, giving a client height of 525+113+45 = 683. A record item without
                    ' the check ends at 12+78+407+45 = 542.
                    If BlnCls_NotViewStateInfo = False Then

                        Select Case Cls_SelectedItemInfoTmp.IntCls_ItemDataStyle

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck

                                ' Only data-check items load the check text. Other styles leave
                                ' Txt_DataCheck as the designer set it, and the panel is hidden.
                                Txt_DataCheck.Text = Cls_SelectedItemInfoTmp.DataCheckData

                                With P_DataCheck

                                    ' P_DataCheck is shown only for data-check items, with a
                                    ' 5-pixel gap before P_Data1.
                                    .Top = IntCls_Top
                                    .Enabled = True
                                    .Visible = True

                                    SngLoc_YPt = .Top + .Height + 5

                                End With

                            Case Else

                                With P_DataCheck

                                    .Enabled = False
                                    .Visible = False

                                End With

                                ' Without the check panel, P_Data1 starts right at IntCls_Top,
                                ' which is 12, with no gap.
                                SngLoc_YPt = IntCls_Top

                        End Select

                        With P_Data1

                            ' P_Data1 and P_Data touch with no gap, unlike the 5-pixel gap after
                            ' P_DataCheck.
                            .Top = SngLoc_YPt
                            .Enabled = True
                            .Visible = True
                            SngLoc_YPt = .Top + .Height

                        End With

                        With P_Data

                            .Top = SngLoc_YPt
                            .Enabled = True
                            .Visible = True

                            ' Only the record case resizes the form here. CSV resizes after
                            ' P_Data2 is placed below P_Data, and any other style keeps the
                            ' designer height.
                            Select Case IntCls_FileStyle

                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                                    With P_Data2

                                        .Enabled = False
                                        .Visible = False

                                    End With

                                    ' ClientSize returns a copy of the Size structure. The height
                                    ' is changed on the local copy and assigned back, and the
                                    ' width stays as designed.
                                    SizeLoc_Form = Me.ClientSize

                                    ' Record files hide P_Data2, so the form ends below P_Data.
                                    SizeLoc_Form.Height = .Top + .Height + 45

                                    Me.ClientSize = New System.Drawing.Size(SizeLoc_Form.Width, SizeLoc_Form.Height)

                            End Select

                            SngLoc_YPt = .Top + .Height

                        End With

                        Select Case IntCls_FileStyle

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                                With P_Data2

                                    ' In CSV mode P_Data2 sits directly under P_Data, so the form
                                    ' ends at its bottom plus the 45-pixel button margin.
                                    .Top = SngLoc_YPt
                                    .Enabled = True
                                    .Visible = True

                                    SizeLoc_Form = Me.ClientSize

                                    SizeLoc_Form.Height = .Top + .Height + 45

                                    Me.ClientSize = New System.Drawing.Size(SizeLoc_Form.Width, SizeLoc_Form.Height)

                                End With

                        End Select

                    Else

                        ' Nested linked-item dialogs show only P_Data. SngLoc_YPt is still 0 here,
                        ' so P_Data moves to the very top and the client height becomes 0+407+45 =
                        ' 452.
                        With P_DataCheck
                            ' In the nested layout the other three panels are hidden and disabled,
                            ' so none of their controls can be reached.
                            .Enabled = False
                            .Visible = False
                        End With

                        With P_Data1
                            .Enabled = False
                            .Visible = False
                        End With

                        With P_Data2
                            .Enabled = False
                            .Visible = False
                        End With

                        With P_Data

                            .Top = SngLoc_YPt
                            .Enabled = True
                            .Visible = True

                            SizeLoc_Form = Me.ClientSize

                            SizeLoc_Form.Height = .Top + .Height + 45

                            Me.ClientSize = New System.Drawing.Size(SizeLoc_Form.Width, SizeLoc_Form.Height)

                        End With

                    End If

                    ' These counters are reset again before each combo is filled below.
                    IntLoc_Index = 0
                    IntLoc_SelectIndex = 0

                    ' This applies to the clone before the checkbox is loaded, so a forced check
                    ' reaches the item only if the user presses OK.
                    If BlnCls_StartCheckDataCheck = True Then

                        Select Case Cls_SelectedItemInfoTmp.IntCls_ItemDataStyle

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck
                                Cls_SelectedItemInfoTmp.DataCheck = True

                        End Select

                    End If

                    ' Loaded after the forced check above, so the box shows the forced state.
                    Chk_DataCheck.Checked = Cls_SelectedItemInfoTmp.DataCheck

                    BlnLoc_ColNoGet = True

                    Select Case IntCls_FileStyle

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                            ' CSV has no digit count, so the count and decimal controls are hidden
                            ' below.
                            BlnLoc_ColNoGet = False

                            ' In CSV mode the column box is read-only. The column comes from the
                            ' item (stored index + 1) or, when SetColNo is True, from
                            ' SettingColNo, which is taken as already 1-based.
                            Lbl_DataState1.Text = "列番号(&N)："
                            Txt_DataState1.ReadOnly = True
                            ' The stored index is 0-based. For example, a stored 2 is shown as
                            ' column 3.
                            IntLoc_ColNo = Cls_SelectedItemInfoTmp.DataStateNo + 1

                            If SetColNo = True Then

                                IntLoc_ColNo = SettingColNo

                            End If

                            Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number

                                    With Txt_DataState1

                                        .TextAlign = HorizontalAlignment.Right
                                        ' The integer is converted to text by the assignment, so 3
                                        ' becomes "3".
                                        .Text = IntLoc_ColNo

                                    End With

                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet

                                    Using Col_Excel As New NSDExcel

                                        With Txt_DataState1

                                            .TextAlign = HorizontalAlignment.Left
                                            ' NSDExcel turns the 1-based column number into its
                                            ' letter form for display.
                                            .Text = Col_Excel.AlphabetNumber(IntLoc_ColNo, 1)

                                        End With

                                    End Using

                            End Select
                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                            BlnLoc_ColNoGet = True

                            Lbl_DataState1.Text = "開始位置(&N)："
                            ' The start position is editable in record mode, unlike the CSV
                            ' column.
                            Txt_DataState1.ReadOnly = False
                            ' A stored 0 shows as 1. Typing 0 also stores 0, so that entry reopens
                            ' as 1.
                            Txt_DataState1.Text = Cls_SelectedItemInfoTmp.DataStateNo + 1
                            ' Setting Value outside a control's range throws. NUD_KetaSuu,
                            ' NUD_Decimal and NUD_Sign_KetaSuu allow 0 to 100, NUD_GetNo allows 0
                            ' to 1000 and NUD_AddCrLf allows 0 to 5. A stored value outside these
                            ' ranges makes the Catch skip every later step of this method.
                            NUD_KetaSuu.Value = Cls_SelectedItemInfoTmp.DataKetaSuu
                            NUD_Decimal.Value = Cls_SelectedItemInfoTmp.DecimalSuu

                    End Select

                    With Lbl_KetaSuu

                        .Enabled = BlnLoc_ColNoGet
                        .Visible = BlnLoc_ColNoGet

                    End With

                    With NUD_KetaSuu

                        .Enabled = BlnLoc_ColNoGet
                        .Visible = BlnLoc_ColNoGet
                        ' The boxes are loaded again here for every file style. In CSV mode they
                        ' hold the stored counts while hidden, and OK ignores them and stores 0.
                        .Value = Cls_SelectedItemInfoTmp.DataKetaSuu

                    End With

                    With Lbl_Decimal

                        .Enabled = BlnLoc_ColNoGet
                        .Visible = BlnLoc_ColNoGet

                    End With

                    With NUD_Decimal

                        .Enabled = BlnLoc_ColNoGet
                        .Visible = BlnLoc_ColNoGet
                        .Value = Cls_SelectedItemInfoTmp.DecimalSuu

                    End With

                    ' Each combo is refilled the same way. The fixed entries are added in order,
                    ' each paired with its style value, and the entry whose value matches the
                    ' stored style is selected.
                    With Cmb_GetNoStyle
                        .Items.Clear()

                        Dim GetNoStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE
                        Dim StrLoc_AddItemName As String = Nothing
                        Dim IntLoc_AddIndex As Integer = 0

                        IntLoc_Index = 0
                        IntLoc_SelectIndex = 0

                        ' The loop has no exit condition of its own. Case Else ends it once the
                        ' index passes the last entry, here after six entries (0 to 5).
                        Do

                            StrLoc_AddItemName = Nothing

                            ' Index 0 must stay Style_AllGet, because
                            ' Cmb_GetNoStyle_SelectedIndexChanged_Sub enables the digit count for
                            ' every index except 0.
                            Select Case IntLoc_Index

                                Case 0

                                    StrLoc_AddItemName = "内容を全て取得"
                                    GetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AllGet

                                Case 1

                                    StrLoc_AddItemName = "先頭から指定桁取得"
                                    GetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectNo

                                Case 2

                                    StrLoc_AddItemName = "後方から指定桁取得"
                                    GetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AfterSelectNo

                                Case 3

                                    StrLoc_AddItemName = "先頭から指定桁を除いた値を取得"
                                    GetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectCutNo

                                Case 4

                                    StrLoc_AddItemName = "後方から指定桁を除いた値を取得"
                                    GetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AfterSelectCutNo

                                Case 5

                                    StrLoc_AddItemName = "先頭から指定桁で改行追加"
                                    GetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectAddCrlf

                                Case Else

                                    Exit Do

                            End Select

                            ' Items.Add returns the new entry's index, which is what SelectedIndex
                            ' needs.
                            IntLoc_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(StrLoc_AddItemName, GetNoStyle))

                            ' If the stored style matches none of the entries, the first entry
                            ' stays selected and is what gets saved on OK.
                            If Cls_SelectedItemInfo.GetNoStyle = GetNoStyle Then

                                IntLoc_SelectIndex = IntLoc_AddIndex

                            End If

                            IntLoc_Index += 1

                        Loop

                        ' Items.Clear left the combo with no selection, so this assignment changes
                        ' the index and raises SelectedIndexChanged.
                        .SelectedIndex = IntLoc_SelectIndex

                    End With

                    With NUD_GetNo

                        .Value = Cls_SelectedItemInfoTmp.GetNo

                    End With

                    ' Five zero-suppression entries, indices 0 to 4. A stored style outside them
                    ' leaves entry 0 selected, and that entry is saved on OK.
                    With Cmb_ZeroStyle
                        .Items.Clear()

                        Dim ZeroStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE
                        Dim StrLoc_AddItemName As String = Nothing
                        Dim IntLoc_AddIndex As Integer = 0

                        IntLoc_Index = 0
                        IntLoc_SelectIndex = 0

                        Do

                            StrLoc_AddItemName = Nothing

                            Select Case IntLoc_Index

                                Case 0

                                    StrLoc_AddItemName = "ゼロサプレスなし"
                                    ZeroStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_NoChange

                                Case 1

                                    StrLoc_AddItemName = "ゼロサプレスあり"
                                    ZeroStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress

                                Case 2

                                    StrLoc_AddItemName = "ゼロサプレスあり(全てゼロはデータなし)"
                                    ZeroStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress2

                                Case 3

                                    StrLoc_AddItemName = "ゼロサプレスあり(スペースで変換)"
                                    ZeroStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppressSpace

                                Case 4

                                    StrLoc_AddItemName = "ゼロサプレスなし(全てゼロはデータなし)"
                                    ZeroStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_AllZeroDataNothing

                                Case Else

                                    Exit Do

                            End Select

                            IntLoc_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(StrLoc_AddItemName, ZeroStyle))

                            If Cls_SelectedItemInfo.IntCls_ZeroStyle = ZeroStyle Then

                                IntLoc_SelectIndex = IntLoc_AddIndex

                            End If

                            IntLoc_Index += 1

                        Loop

                        .SelectedIndex = IntLoc_SelectIndex

                    End With

                    ' Fourteen conversion entries, indices 0 to 13. Because each entry carries its
                    ' own style value, inserting a new one changes later indices but not the
                    ' values that are saved.
                    With Cmb_GetDataStyle
                        .Items.Clear()

                        Dim GetDataStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE
                        Dim StrLoc_AddItemName As String = Nothing
                        Dim IntLoc_AddIndex As Integer = 0

                        IntLoc_Index = 0
                        IntLoc_SelectIndex = 0

                        Do

                            StrLoc_AddItemName = Nothing

                            Select Case IntLoc_Index

                                Case 0

                                    StrLoc_AddItemName = "無変換取得"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_NoChange

                                Case 1

                                    StrLoc_AddItemName = "年月日変換①(YYYY/MM/DD)"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD1

                                Case 2

                                    StrLoc_AddItemName = "年月日変換②(YY/MM/DD)"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD2

                                Case 3

                                    StrLoc_AddItemName = "月日変換(MM/DD)"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_MD

                                Case 4

                                    StrLoc_AddItemName = "時刻変換①(HH:NN:SS)"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME1

                                Case 5

                                    StrLoc_AddItemName = "時刻変換②(HH:NN)"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME2

                                Case 6

                                    StrLoc_AddItemName = "時刻変換③(HH)"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME3

                                Case 7

                                    StrLoc_AddItemName = "固定値を前に追加"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddBeforeFix1

                                Case 8

                                    StrLoc_AddItemName = "固定値を後に追加"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddAfterFix1

                                Case 9

                                    StrLoc_AddItemName = "固定値+スペース(1個)を前に追加"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddBeforeFix2

                                Case 10

                                    StrLoc_AddItemName = "スペース(1個)+固定値を後に追加"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddAfterFix2

                                Case 11

                                    StrLoc_AddItemName = "前方スペースを削除"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutBeforeSpace

                                Case 12

                                    StrLoc_AddItemName = "後方スペースを削除"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutAfterSpace

                                Case 13

                                    StrLoc_AddItemName = "前後スペースを削除"
                                    GetDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutSpace

                                Case Else

                                    Exit Do

                            End Select

                            IntLoc_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(StrLoc_AddItemName, GetDataStyle))

                            If Cls_SelectedItemInfo.GetDataStyle = GetDataStyle Then

                                IntLoc_SelectIndex = IntLoc_AddIndex

                            End If

                            IntLoc_Index += 1

                        Loop

                        .SelectedIndex = IntLoc_SelectIndex

                    End With

                    Chk_SetNumberSign.Checked = Cls_SelectedItemInfoTmp.BlnCls_SetNumberSign

                    Select Case IntCls_FileStyle

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                            ' Like the data column, the sign column has no digit count in CSV
                            ' mode.
                            BlnLoc_ColNoGet = False

                            Lbl_Sign_DataState.Text = "列番号(&O)："
                            ' The stored value is 0-based. For example, a stored 4 is shown as
                            ' column 5.
                            IntLoc_ColNo = Cls_SelectedItemInfoTmp.IntCls_SetNumberSign_StartNo + 1

                            Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number

                                    With Txt_Sign_DataState

                                        .TextAlign = HorizontalAlignment.Right
                                        .Text = IntLoc_ColNo

                                    End With

                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet

                                    Using Col_Excel As New NSDExcel

                                        With Txt_Sign_DataState

                                            .TextAlign = HorizontalAlignment.Left
                                            .Text = Col_Excel.AlphabetNumber(IntLoc_ColNo, 1)

                                        End With

                                    End Using

                            End Select

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                            BlnLoc_ColNoGet = True

                            Lbl_Sign_DataState.Text = "開始位置(&O)："
                            Txt_Sign_DataState.Text = Cls_SelectedItemInfoTmp.IntCls_SetNumberSign_StartNo + 1
                            ' Only record mode loads the sign digit count. In CSV the hidden box
                            ' keeps its designer value, and OK stores 0 anyway.
                            NUD_Sign_KetaSuu.Value = Cls_SelectedItemInfoTmp.IntCls_SetNumberSign_KetaSuu

                    End Select

                    With Lbl_Sign_KetaSuu

                        .Enabled = BlnLoc_ColNoGet
                        .Visible = BlnLoc_ColNoGet

                    End With

                    With NUD_Sign_KetaSuu

                        .Enabled = BlnLoc_ColNoGet
                        .Visible = BlnLoc_ColNoGet

                    End With

                    ' The plus and minus texts are shown as stored, including empty strings.
                    Txt_Sign_Plus.Text = Cls_SelectedItemInfoTmp.StrCls_SetNumberSign_Plus
                    Txt_Sign_Minus.Text = Cls_SelectedItemInfoTmp.StrCls_SetNumberSign_Minus

                    Chk_Macro.Checked = Cls_SelectedItemInfoTmp.BlnCls_Macro

                    With NUD_AddCrLf

                        ' At load the caller's item and the clone hold the same values.
                        .Value = Cls_SelectedItemInfo.IntCls_AddBeforeCrLf

                    End With

                    With LV_AddData

                        ' SetCtrl(True) runs once, from Load. A second run would add these columns
                        ' again. The columns added here fix the subitem indices that
                        ' Btn_Edit_Click writes: 1 for CSV, 1 to 3 for records.
                        .Columns.Add("№")
                        Select Case IntCls_FileStyle

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                                .Columns.Add("列番号")
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                                .Columns.Add("開始位置")
                                .Columns.Add("桁数")
                                .Columns.Add("少数桁数")

                        End Select

                        .Items.Clear()

                        Dim ItemVal_MainGrid As NSD_DenpyoDataInfo.ItemInfo_ADDSTYLE
                        ' Nothing means the item has no added data, and the list then stays empty.
                        If Cls_SelectedItemInfoTmp.Cls_AddStyle IsNot Nothing Then

                            For IntLoc_Cnt As Integer = 0 To Cls_SelectedItemInfoTmp.Cls_AddStyle.Length - 1

                                ItemVal_MainGrid = Cls_SelectedItemInfoTmp.Cls_AddStyle(IntLoc_Cnt)

                                ' The row's first column is its 1-based position, so the first
                                ' entry shows "1".
                                With .Items.Add(IntLoc_Cnt + 1)

                                    Select Case IntCls_FileStyle

                                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                                            Dim St_DispColDat As String = Nothing

                                            Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number

                                                    ' Shown 1-based, so a stored 0 shows as 1.
                                                    St_DispColDat = ItemVal_MainGrid.DataStateNo + 1
                                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet

                                                    Using Col_Excel As New NSDExcel

                                                        With Txt_DataState1

                                                            St_DispColDat = Col_Excel.AlphabetNumber(ItemVal_MainGrid.DataStateNo + 1, 1)

                                                        End With
                                                    End Using
                                            End Select
                                            .SubItems.Add(St_DispColDat)
                                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                                            ' Record rows show the start position 1-based,
                                            ' followed by the digit count and decimals as stored.
                                            .SubItems.Add(ItemVal_MainGrid.DataStateNo + 1)
                                            .SubItems.Add(ItemVal_MainGrid.DataKetaSuu)
                                            .SubItems.Add(ItemVal_MainGrid.DecimalSuu)
                                    End Select

                                    ' The Tag holds the clone's array entry itself, not a copy.
                                    ' SetCtrl(False) later copies these Tags back into
                                    ' Cls_AddStyle.
                                    .Tag = ItemVal_MainGrid

                                End With

                            Next


                        End If


                    End With

                    ' Five setting-style entries, indices 0 to 4. A stored value outside them
                    ' leaves entry 0 selected.
                    With Cmb_DataSetting
                        .Items.Clear()

                        Dim SettingStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE
                        Dim StrLoc_AddItemName As String = Nothing
                        Dim IntLoc_AddIndex As Integer = 0

                        IntLoc_Index = 0
                        IntLoc_SelectIndex = 0

                        Do

                            StrLoc_AddItemName = Nothing

                            Select Case IntLoc_Index

                                Case 0

                                    StrLoc_AddItemName = "そのままのデータをセット"
                                    SettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData

                                Case 1

                                    StrLoc_AddItemName = "既に有る内容の前にデータをセット"
                                    SettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before

                                Case 2

                                    StrLoc_AddItemName = "既に有る内容の前にデータ+改行をセット"
                                    SettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before_AddCrLf

                                Case 3

                                    StrLoc_AddItemName = "既に有る内容の後にデータをセット"
                                    SettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After

                                Case 4

                                    StrLoc_AddItemName = "既に有る内容の後に改行+データをセット"
                                    SettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After_AddCrLf

                                Case Else

                                    Exit Do

                            End Select

                            IntLoc_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(StrLoc_AddItemName, SettingStyle))

                            If Cls_SelectedItemInfo.IntCls_SettingStyle = SettingStyle Then

                                IntLoc_SelectIndex = IntLoc_AddIndex

                            End If

                            IntLoc_Index += 1

                        Loop

                        .SelectedIndex = IntLoc_SelectIndex

                    End With

                    ' Setting SelectedIndex or Checked to the value it already has raises no
                    ' change event, so the dependent enable states are applied here directly.
                    ' Without this, an unchecked sign box would leave P_Sign enabled as it is in
                    ' the designer.
                    Cmb_GetNoStyle_SelectedIndexChanged_Sub()
                    Chk_SetNumberSign_CheckedChanged_Sub()
                    Chk_Macro_CheckedChanged_Sub()

                    ' With OtherItem False the whole group is disabled, list and buttons alike, so
                    ' no linked item can be added, edited or removed.
                    GB_OtherItem.Enabled = OtherItem

                    With LV_OtherItem

                        .Columns.Add("№")
                        Select Case IntCls_FileStyle

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
                                ' Linked items are listed by name only for CSV files. Record files
                                ' get just the № column.
                                .Columns.Add("項目名")

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                        End Select

                        .Items.Clear()

                        Dim ItemVal_MainGrid As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item

                        ' Nothing means no linked items, and the list then stays empty.
                        If Cls_SelectedItemInfoTmp.Cls_OtherItem IsNot Nothing Then

                            For IntLoc_Cnt As Integer = 0 To Cls_SelectedItemInfoTmp.Cls_OtherItem.Length - 1

                                ItemVal_MainGrid = Cls_SelectedItemInfoTmp.Cls_OtherItem(IntLoc_Cnt)

                                With .Items.Add(IntLoc_Cnt + 1)

                                    Select Case IntCls_FileStyle

                                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                                            ' Only the name is shown in the row. The rest of the
                                            ' linked item is reached through the row's Tag.
                                            Dim StrLoc_ItemName As String = ItemVal_MainGrid.StrCls_Name

                                            .SubItems.Add(StrLoc_ItemName)

                                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                                    End Select

                                    .Tag = ItemVal_MainGrid

                                End With

                            Next


                        End If

                    End With

                End If

            End If

        Catch ex As Exception

            ' A load failure leaves the controls partly filled. OK is disabled so those values
            ' cannot be written back, while the dialog itself still opens.
            If BlnVal_Set = True Then
                OK_Button.Enabled = False
                NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
            Else
                ' Throw with no operand rethrows the same exception with its stack.
                ' OK_Button_Click_Sub then shows the message and keeps the dialog open.
                Throw
            End If

        End Try

    End Sub

    Private Sub Cmb_GetNoStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_GetNoStyle.SelectedIndexChanged

        Try

            Cmb_GetNoStyle_SelectedIndexChanged_Sub()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Cmb_GetNoStyle_SelectedIndexChanged_Sub()

        Try

            ' Index 0 means "get everything", which needs no digit count, so the count is disabled
            ' for it.
            Dim BlnLoc_ColNoGet As Boolean = Not (Cmb_GetNoStyle.SelectedIndex = 0)

            ' Only Enabled changes here. The label and the box stay visible.
            With Lbl_GetNo

                .Enabled = BlnLoc_ColNoGet

            End With

            With NUD_GetNo

                .Enabled = BlnLoc_ColNoGet

            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add.Click

        Try

            With LV_AddData

                ' A fresh, empty added-data entry for the add dialog to fill. It joins the list
                ' only if that dialog returns OK.
                Dim addItem_AddStyle As New NSD_DenpyoDataInfo.ItemInfo_ADDSTYLE

                Using Dlg_AddItemProperty As New Dialog_AddItemProperty

                    With Dlg_AddItemProperty

                        .ItemInfo = addItem_AddStyle
                        .EditStyle = NSDClass.NSD_EDIT_STYLE.Style_Add
                        ' The add dialog gets the same file style, so its fields match the columns
                        ' of this list.
                        .FileStyle = IntCls_FileStyle
                        Dim IntLoc_Cnt As Integer = 1

                        ' The title number counts the entries in the clone as loaded, not the rows
                        ' now in the list.
                        If Cls_SelectedItemInfoTmp.Cls_AddStyle IsNot Nothing Then
                            ' For example, with two entries loaded the title ends in 3, even after
                            ' rows have been added or deleted here.
                            IntLoc_Cnt = Cls_SelectedItemInfoTmp.Cls_AddStyle.Length + 1
                        End If

                        .Title = "[" & Cls_SelectedItemInfoTmp.Name & "]の追加データ" & IntLoc_Cnt.ToString

                        ' Cancel in the add dialog adds no row.
                        If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                            ' № is the new row's 1-based position, which matches the order that is
                            ' saved.
                            Dim no As Integer = LV_AddData.Items.Count + 1
                            Dim Lvi As ListViewItem = LV_AddData.Items.Add(no)

                            Select Case IntCls_FileStyle

                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                                    Dim St_DispColDat As String = Nothing

                                    Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number

                                            ' Shown 1-based, as in SetCtrl(True).
                                            St_DispColDat = addItem_AddStyle.DataStateNo + 1
                                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet

                                            Using Col_Excel As New NSDExcel

                                                With Txt_DataState1

                                                    St_DispColDat = Col_Excel.AlphabetNumber(addItem_AddStyle.DataStateNo + 1, 1)

                                                End With
                                            End Using
                                    End Select
                                    Lvi.SubItems.Add(St_DispColDat)

                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                                    ' Record rows get three subitems, matching the three columns
                                    ' added in SetCtrl(True).
                                    Lvi.SubItems.Add(addItem_AddStyle.DataStateNo + 1)
                                    Lvi.SubItems.Add(addItem_AddStyle.DataKetaSuu)
                                    Lvi.SubItems.Add(addItem_AddStyle.DecimalSuu)

                            End Select
                            ' The row keeps whatever object the add dialog hands back in ItemInfo,
                            ' while the display columns above are built from addItem_AddStyle.
                            ' SetCtrl(False) later copies these Tags into Cls_AddStyle.
                            Lvi.Tag = .ItemInfo

                        End If

                    End With

                End Using

            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Edit.Click

        Try

            With LV_AddData

                If .SelectedItems IsNot Nothing Then

                    If .SelectedItems.Count = 0 Then

                        Exit Sub

                    End If

                    ' Only the first selected row is edited.
                    Dim Lvi_Main As ListViewItem = .SelectedItems(0)

                    Dim ItemInfo_AddStyle As NSD_DenpyoDataInfo.ItemInfo_ADDSTYLE = Lvi_Main.Tag

                    Using Dlg_AddItemProperty As New Dialog_AddItemProperty

                        With Dlg_AddItemProperty

                            ' The row's own Tag is passed to the edit dialog.
                            .ItemInfo = ItemInfo_AddStyle
                            .EditStyle = NSDClass.NSD_EDIT_STYLE.Style_Edit

                            .FileStyle = IntCls_FileStyle
                            ' The title number is the row's 1-based position, so the third row
                            ' gives 3.
                            Dim No As Integer = LV_AddData.SelectedItems(0).Index + 1
                            .Title = "[" & Cls_SelectedItemInfoTmp.StrCls_Name & "]の編集データ" & No.ToString

                            ' After OK the row text is rebuilt from ItemInfo_AddStyle. The Tag is
                            ' not reassigned and the row keeps its place, so the saved order is
                            ' unchanged.
                            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                                Dim no1 As Integer = LV_AddData.Items.Count + 1

                                Select Case IntCls_FileStyle

                                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV

                                        Dim St_DispColDat As String = Nothing

                                        Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number

                                                St_DispColDat = ItemInfo_AddStyle.DataStateNo + 1
                                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet

                                                Using Col_Excel As New NSDExcel

                                                    With Txt_DataState1

                                                        St_DispColDat = Col_Excel.AlphabetNumber(ItemInfo_AddStyle.DataStateNo + 1, 1)

                                                    End With
                                                End Using
                                        End Select
                                        ' The subitem indices follow the columns added in
                                        ' SetCtrl(True): 1 for the CSV column, and 1 to 3 for
                                        ' start position, digits and decimals.
                                        Lvi_Main.SubItems(1).Text = St_DispColDat

                                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode

                                        Lvi_Main.SubItems(1).Text = (ItemInfo_AddStyle.DataStateNo + 1)
                                        Lvi_Main.SubItems(2).Text = (ItemInfo_AddStyle.DataKetaSuu)
                                        Lvi_Main.SubItems(3).Text = (ItemInfo_AddStyle.DecimalSuu)

                                End Select

                            End If

                        End With

                    End Using

                End If

            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Delete.Click

        Try

            ' This also guards against the handler being reached while no row is selected.
            If Btn_Delete.Enabled = False Then Exit Sub

            With LV_AddData

                If .SelectedItems IsNot Nothing Then

                    If .SelectedItems.Count = 0 Then

                        Exit Sub

                    End If

                    ' Only the first selected row is offered for deletion.
                    Dim ListViewItem As ListViewItem = .SelectedItems(0)
                    Dim St_Msg As String

                    ' The prompt quotes the row's number from column 0. The renumbering after each
                    ' delete keeps that number equal to the row's position.
                    St_Msg = "№:" & ListViewItem.SubItems(0).Text & " を削除します。" & vbNewLine
                    St_Msg += "よろしいですか？"

                    ' Button1, which is Yes, is the default, so Enter confirms the delete.
                    If NSDMsgBox(St_Msg, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Me) = System.Windows.Forms.DialogResult.Yes Then

                        ' Removing the row drops its Tag from what OK will save. Nothing is
                        ' written to the item until OK.
                        .SelectedItems(0).Remove()

                        Dim lvI As ListViewItem
                        ' After a removal the rows are renumbered 1..n, so the № column matches
                        ' the order saved in Cls_AddStyle.
                        For i As Integer = 0 To .Items.Count - 1

                            lvI = .Items(i)
                            lvI.SubItems(0).Text = i + 1

                        Next

                    End If

                End If

            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LV_AddData_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LV_AddData.MouseDoubleClick

        Try

            With Btn_Edit

                ' A double-click edits only when a row is selected, since a selection is what
                ' enables the button.
                If .Enabled = True Then

                    .PerformClick()

                End If

            End With

        Catch ex As Exception

        Finally

        End Try

    End Sub

    Private Sub LV_AddData_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LV_AddData.SelectedIndexChanged

        Try

            ' Stays False unless at least one row is selected.
            Dim Btn_SelectedList As Boolean = False

            With LV_AddData

                If .SelectedItems IsNot Nothing Then

                    If .SelectedItems.Count >= 1 Then

                        Btn_SelectedList = True

                    End If

                End If

            End With

            With Btn_Edit

                ' Edit and Delete follow the selection together. The double-click handler and the
                ' guard in Btn_Delete_Click both depend on this.
                .Enabled = Btn_SelectedList

            End With

            With Btn_Delete

                .Enabled = Btn_SelectedList

            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Chk_SetNumberSign_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_SetNumberSign.CheckedChanged

        Try

            Chk_SetNumberSign_CheckedChanged_Sub()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Chk_SetNumberSign_CheckedChanged_Sub()

        Try

            With P_Sign

                ' Only Enabled follows the box, and P_Sign stays visible.
                .Enabled = Chk_SetNumberSign.Checked

            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Chk_Macro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_Macro.CheckedChanged

        Try

            Chk_Macro_CheckedChanged_Sub()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Chk_Macro_CheckedChanged_Sub()

        Try

            With Btn_Macro

                ' Unticking disables the button but keeps the macro text on the clone. OK still
                ' copies that text, with the flag False.
                .Enabled = Chk_Macro.Checked

            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_Macro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Macro.Click

        Try

            Using Dlg_Macro As New Dialog_Macro

                With Dlg_Macro

                    .ItemInfo = Cls_SelectedItemInfoTmp

                    ' The result is not acted on. Whatever the macro dialog leaves on the clone is
                    ' what OK copies to the item.
                    If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                    End If

                End With

            End Using

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_Other_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Other_Add.Click

        Try

            Using Dlg_SelectItem As New Dialog_SelectItem

                With Dlg_SelectItem

                    ' The picker always runs in CSV mode, since linked items are only stored for
                    ' CSV files.
                    .FileStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
                    .DummyOk = False

                    .DummyName = Nothing
                    .DataCheckName = Nothing
                    .CheckDispStyle = True
                    .HeaderStyleColor = True

                    ' The picker's list is a copy of the array for the current read type, or
                    ' Nothing when that array is unset.
                    .DenpyouDataItemInfo = GetDenpyouDataItemInfo()

                    .OkShowItemProperty = False

                    .SelectOneItem = True

                    ' Cancelling the picker skips the nested property dialog entirely.
                    If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                        ' With one-item selection, index 0 is the only pick.
                        Dim ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = .SelectDenpyouDataItemInfo(0)

                        Btn_Other_AddOrEdit(True, ItemInfo)

                    End If

                End With

            End Using

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_Other_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Other_Edit.Click

        Try

            With LV_OtherItem

                If .SelectedItems IsNot Nothing Then

                    If .SelectedItems.Count = 0 Then

                        Exit Sub

                    End If

                    ' Only the first selected row is edited.
                    Dim Lvi_Main As ListViewItem = .SelectedItems(0)

                    Dim ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Lvi_Main.Tag

                    Btn_Other_AddOrEdit(False, ItemInfo)

                End If

            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This opens a nested property dialog on a linked item. On add, a row is appended only when
    ''' that dialog returns OK.
    ''' </summary>
    Private Sub Btn_Other_AddOrEdit(ByVal BlnVal_Add As Boolean, ByRef ClsRef_ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

        Try

            ' The nested dialog is this same class, so it runs its own Load, clone and
            ' SetCtrl(True) on the linked item.
            Using Dlg_ItemProperty As New Dialog_ItemProperty

                With Dlg_ItemProperty

                    ' The nested dialog gets OtherItem False, so its linked-item group is disabled
                    ' and its SetCtrl(False) leaves Cls_OtherItem alone. This keeps nesting to one
                    ' level. NotViewStateInfo hides the position panels. FileStyle is not set, so
                    ' the nested dialog keeps the default CSV style.
                    .OtherItem = False
                    ' The nested dialog's SetCtrl(False) writes straight into this object. On edit
                    ' that object is the row's Tag, so the row needs no update. SetCtrl(False)
                    ' never writes the name, so the name column stays correct.
                    .DataItemInfo = ClsRef_ItemInfo
                    .NotViewStateInfo = True

                    ' Array.Clone copies only the array. Its elements are not cloned one by one.
                    If Cls_DenpyouData_ItemInfo IsNot Nothing Then

                        ' The nested dialog's Load needs an item array. When this one is Nothing,
                        ' no array is passed.
                        .DenpyouDataItemInfo = Cls_DenpyouData_ItemInfo.Clone

                    End If

                    If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                        With LV_OtherItem

                            If BlnVal_Add = True Then

                                ' The number continues from the current row count, so with three
                                ' rows present the new one is 4.
                                Dim no As Integer = .Items.Count + 1
                                Dim Lvi As ListViewItem = .Items.Add(no)

                                ' Both the name and the Tag come from the nested dialog's
                                ' DataItemInfo, which is the ClsRef_ItemInfo object passed in.
                                Lvi.SubItems.Add(Dlg_ItemProperty.DataItemInfo.StrCls_Name)

                                Lvi.Tag = Dlg_ItemProperty.DataItemInfo

                            End If

                        End With

                    End If

                End With

            End Using

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_Other_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Other_Delete.Click

        Try

            ' Same guard as in Btn_Delete_Click.
            If Btn_Other_Delete.Enabled = False Then Exit Sub

            With LV_OtherItem

                If .SelectedItems IsNot Nothing Then

                    If .SelectedItems.Count = 0 Then

                        Exit Sub

                    End If

                    Dim ListViewItem As ListViewItem = .SelectedItems(0)
                    Dim St_Msg As String

                    St_Msg = "№:" & ListViewItem.SubItems(0).Text & " を削除します。" & vbNewLine
                    St_Msg += "よろしいですか？"

                    If NSDMsgBox(St_Msg, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Me) = System.Windows.Forms.DialogResult.Yes Then

                        ' Removing the row drops that linked item from what OK will save for CSV
                        ' files.
                        .SelectedItems(0).Remove()

                        Dim lvI As ListViewItem
                        ' After a removal the rows are renumbered 1..n, so the № column matches
                        ' the order saved in Cls_OtherItem.
                        For i As Integer = 0 To .Items.Count - 1

                            lvI = .Items(i)
                            lvI.SubItems(0).Text = i + 1

                        Next

                    End If

                End If

            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This returns a copy of the item array that matches ReadDataType, for the linked-item picker.
    ''' </summary>
    Private Function GetDenpyouDataItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()

        ' Stays Nothing when the read type matches no case or when Clone throws.
        Dim ItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

        Try

            ' Only the array for the current read type is offered. If that array is Nothing, Clone
            ' throws and the Catch leaves the result as Nothing. A read type not listed here also
            ' yields Nothing.
            Select Case IntCls_ReadDataType

                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual

                    ' Clone gives a new array that holds the same item objects, so changes to the
                    ' array itself do not reach this dialog's field.
                    ItemInfo = Cls_DenpyouData_ItemInfo.Clone

                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter

                    ItemInfo = Cls_DenpyouData_HeaderFooterItemInfo.Clone

                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header

                    ItemInfo = Cls_DenpyouData_HeaderItemInfo.Clone

                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai

                    ItemInfo = Cls_DenpyouData_MeisaiItemInfo.Clone

                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter

                    ItemInfo = Cls_DenpyouData_FooterItemInfo.Clone

            End Select

        Catch ex As Exception

        End Try

        ' Returned even after a swallowed error, in which case the value is Nothing.
        GetDenpyouDataItemInfo = ItemInfo

    End Function

    Private Sub LV_OtherItem_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LV_OtherItem.MouseDoubleClick

        Try

            With Btn_Other_Edit

                ' A double-click edits only when a row is selected, since a selection is what
                ' enables the button.
                If .Enabled = True Then

                    .PerformClick()

                End If

            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LV_OtherItem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LV_OtherItem.SelectedIndexChanged

        Try

            ' Stays False unless at least one linked row is selected.
            Dim Btn_SelectedList As Boolean = False

            With LV_OtherItem

                If .SelectedItems IsNot Nothing Then

                    If .SelectedItems.Count >= 1 Then

                        Btn_SelectedList = True

                    End If

                End If

            End With

            With Btn_Other_Edit

                ' Edit and Delete for linked items follow the selection together, which the
                ' double-click handler relies on.
                .Enabled = Btn_SelectedList

            End With

            With Btn_Other_Delete

                .Enabled = Btn_SelectedList

            End With

        Catch ex As Exception

        End Try

    End Sub

End Class
