' Runs a Windows Forms dialog where the user sets how slip read data is laid out for one header
' kind, working on the read-data info object the caller passes in. On Load it checks whether the
' current data-change item list still matches the initial one by item name and, if not, restores
' it. It then sorts the items into header-footer, header, meisai and footer arrays by their
' HeaderStyle and lays out the overlapping panels and the file-style combo. On OK it may warn that
' no slip-break item is checked, clears duplicated data-check items across sections, and writes
' clones of the change info and the selected-item arrays back into Cls_Csv_Info. The caller must
' set HeaderKind before ReadDataInfo and must set ReadDataInitInfo before the form loads, because
' both the ReadDataInfo setter and Load read those fields.
Imports NSD_DenpyoDataInfo
Imports NSD_Denpyou_CSV_Info

Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

    '入力するページの種類変数
    Public Property HeaderKind() As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND
        Get
            Return IntCls_HeaderKind
        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND)
            IntCls_HeaderKind = value
        End Set
    End Property

    '帳票名
    Public Property DenpyouName() As String
        Get
            Return StrCls_DenpyouName
        End Get
        Set(ByVal value As String)
            StrCls_DenpyouName = value
        End Set
    End Property


    'パネル配列

    '最初のロードフラグ

    '設定中のフラグ

    '読込データ情報

    Public Property ReadDataInfo() As NSD_Denpyo_ReadData_Info
        Get
            Return Cls_Denpyo_ReadData_Info
        End Get
        Set(ByVal value As NSD_Denpyo_ReadData_Info)
            '読込データ情報
            If Cls_Denpyo_ReadData_Info Is Nothing Then
                Cls_Denpyo_ReadData_Info = New NSD_Denpyo_ReadData_Info
            End If
            ' The stored object is the caller's own instance. value must not be Nothing, because
            ' the next check reads one of its members.
            Cls_Denpyo_ReadData_Info = value
            ' A group kind is derived and passed to Init_CSVInfo_Group only when the incoming info
            ' has no group item info yet. Infos that already carry one are left as they are.
            If Cls_Denpyo_ReadData_Info.Cls_GroupItemInfo Is Nothing Then
                '流通の場合はしこんであるのでこのままで。
                Dim IntLoopGroup As NSD_URIAGE_DENPYOU_HEADER_KIND = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Unknown
                ' Each slip header kind maps to the sales-slip kind of the same name. Any other
                ' kind leaves D_Unknown. Because this reads IntCls_HeaderKind, setting
                ' ReadDataInfo before HeaderKind would map using whatever kind was stored before.
                Select Case IntCls_HeaderKind
                    Case NSD_DENPYOU_HEADER_KIND.D_Hyakaten01
                        IntLoopGroup = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten01
                    Case NSD_DENPYOU_HEADER_KIND.D_Hyakaten02
                        IntLoopGroup = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten02
                    Case NSD_DENPYOU_HEADER_KIND.D_Kagu
                        IntLoopGroup = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Kagu
                    Case NSD_DENPYOU_HEADER_KIND.D_Kashi
                        IntLoopGroup = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Kashi
                    Case NSD_DENPYOU_HEADER_KIND.D_Gyousai
                        IntLoopGroup = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Gyousai
                    Case NSD_DENPYOU_HEADER_KIND.D_Type_C
                        IntLoopGroup = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Type_C
                    Case NSD_DENPYOU_HEADER_KIND.D_Type_E
                        IntLoopGroup = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Type_E
                    Case NSD_DENPYOU_HEADER_KIND.D_Sports
                        IntLoopGroup = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Sports
                    Case NSD_DENPYOU_HEADER_KIND.D_Turnaround
                        IntLoopGroup = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Turnaround
                End Select
                Init_CSVInfo_Group(Cls_Denpyo_ReadData_Info, IntLoopGroup)
            End If
        End Set
    End Property

    '初期読込データ情報

    Public Property ReadDataInitInfo() As NSD_Denpyo_ReadData_Info
        Get
            Return Cls_Denpyo_ReadData_InitInfo
        End Get
        Set(ByVal value As NSD_Denpyo_ReadData_Info)
            If Cls_Denpyo_ReadData_InitInfo Is Nothing Then
                Cls_Denpyo_ReadData_InitInfo = New NSD_Denpyo_ReadData_Info
            End If
            ' Load compares item names against this object and clones its DataChangeInfo when they
            ' differ, so it must be set before the form is shown.
            Cls_Denpyo_ReadData_InitInfo = value
        End Set
    End Property

    '読込変換ファイル

    'Property
    Public Property DenpyoReadDataLayoutFileName() As String
        Get
            Return StrCls_DenpyoReadDataLayoutFileName
        End Get
        Set(ByVal value As String)
            StrCls_DenpyoReadDataLayoutFileName = value
        End Set
    End Property

    ''' <summary>
    ''' OK sets this to True when the user agrees to reopen the dialog, and to False when they
    ''' accept closing without a slip-break item. Load opens on the second tab when it is True.
    ''' </summary>
    Public Property RetryMe() As Boolean
        Get
            Return BlnCls_RetryMe
        End Get
        Set(ByVal value As Boolean)
            BlnCls_RetryMe = value
        End Set
    End Property



    'データの項目を格納
    'データの項目（共通情報）を格納
    'データの項目（ヘッダー情報）を格納
    'データの項目（明細情報）を格納
    'データの項目（フッター情報）を格納

    '選択されたデータ項目を格納
    '選択されたデータの項目（共通情報）を格納
    '選択されたデータの項目（ヘッダー情報）を格納
    '選択されたデータの項目（明細情報）を格納
    '選択されたデータの項目（フッター情報）を格納

    'データリスト

    '帳票名


    'デフォルトセルスタイル

    '無効なデータの場合にセルスタイル

    'ヘルプラベルのArraylist

    '入力共通

    'カスタマイズへ

    'OKボタン押下
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Dim BlnCheck As Boolean = True
        Try
            SetCtrl(False)
            ' The slip-break check only runs in header/meisai style 1 with a selected-item array
            ' present. Every other path goes straight to saving.
            If RB_HeaderMeisaiStyle1.Checked = True Then
                If Cls_DenpyouData_SelectedItemInfo IsNot Nothing Then
                    '伝票区切りデータチェック
                    Dim BlnCheckedData As Boolean = False
                    Dim IntCheckedIndex As Integer = -1
                    ' Each selected item is scanned. A single item with BlnCls_DataCheck set
                    ' satisfies the check, and no item being set triggers the warning.
                    For i As Integer = LBound(Cls_DenpyouData_SelectedItemInfo) To UBound(Cls_DenpyouData_SelectedItemInfo) Step 1
                        With Cls_DenpyouData_SelectedItemInfo(i)
                            If .BlnCls_DataCheck = True Then
                                BlnCheckedData = True
                            End If
                        End With
                    Next i
                    If BlnCheckedData = False Then
                        '読込設定へ戻るか？
                        Dim StrMsg As String = Nothing
                        Dim IntSelectedIndex As Integer = 0
                        ' Picks which warning to show. Example: file style 1 with combo index 1
                        ' (existing CSV file) gives case 0, and combo index 0 gives case 1. Any
                        ' other file style gives case 1. With file style 1 and no combo selection
                        ' (index -1), the value stays 0.
                        Select Case True
                            Case RB_FileStyle1.Checked
                                If Cmb_StdFile.SelectedIndex = 1 Then
                                    IntSelectedIndex = 0
                                ElseIf Cmb_StdFile.SelectedIndex = 0 Then
                                    IntSelectedIndex = 1
                                End If
                            Case Else
                                IntSelectedIndex = 1
                        End Select
                        Select Case IntSelectedIndex
                            Case 0
                                StrMsg &= "この画面では伝票区切り判断項目が設定できません。" & vbCrLf
                                StrMsg &= vbCrLf
                                StrMsg &= "（伝票区切り判断項目とは1伝票を判断する項目のことです。この項目が設定されていないと正常にデータが読み込めません。）" & vbCrLf
                                StrMsg &= vbCrLf
                                StrMsg &= "伝票区切り判断項目を設定するには、[読込データ構造設定]画面を" & vbCrLf
                                StrMsg &= "開きなおして設定してください。" & vbCrLf
                                StrMsg &= vbCrLf
                                StrMsg &= "[読込データ構造設定]画面を開きなおしますか？" & vbCrLf
                                ' Cancel exits before DialogResult is set, so the dialog stays
                                ' open. OK marks a retry and jumps to the save step, then the
                                ' dialog closes with OK so the caller can reopen it.
                                If NSDMsgBox(StrMsg, MessageBoxButtons.OKCancel, Nothing, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, Me) = Windows.Forms.DialogResult.Cancel Then
                                    Exit Sub
                                Else
                                    BlnCls_RetryMe = True
                                    GoTo ExitGoto
                                End If
                            Case 1
                                StrMsg &= "読込データ構造設定で伝票区切り判断項目が設定されていません。" & vbCrLf
                                StrMsg &= vbCrLf
                                StrMsg &= "（伝票区切り判断項目とは1伝票を判断する項目のことです。この項目が設定されていないと正常にデータが読み込めません。特別な理由がない限り設定してください。）" & vbCrLf
                                StrMsg &= vbCrLf
                                StrMsg &= "伝票番号などの伝票区切り判断項目にチェックを入れてください。" & vbCrLf
                                StrMsg &= vbCrLf
                                StrMsg &= "伝票区切り判断項目を設定しないまま閉じても良いですか？" & vbCrLf
                                ' No keeps the dialog open for the user to check an item. Yes
                                ' clears the retry flag and falls through to save.
                                If NSDMsgBox(StrMsg, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, Me) = System.Windows.Forms.DialogResult.No Then
                                    Exit Sub
                                End If
                                BlnCls_RetryMe = False
                        End Select
                    End If
                End If
            End If

' Reached both by falling through and by the jump above. Everything from here on copies the
' dialog's working state into Cls_Csv_Info. Any exception is caught and ignored, and the dialog
' still closes with OK.
ExitGoto:
            '明細変換情報を取得
            With Cls_Denpyo_ReadData_Info.Cls_Csv_Info
                If Cls_DDI_ChangeInfo Is Nothing = True Then
                    .Cls_DataChangeInfo = Nothing
                Else
                    ' Stores the result of Clone rather than the dialog's working change-info
                    ' object.
                    .Cls_DataChangeInfo = DirectCast(Cls_DDI_ChangeInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DataChangeInfo)
                End If

                'データチェック位置の振り分け
                Dim ClsArray_SelectedInfos() As Object = Nothing
                Dim ArrayIntCls_DataCurrentIndex() As NSD_DenpyoDataInfo.NSDReadData_Type = Nothing
                ' Both arrays are indexed by read-data type from 0 to Type_Fotter. One holds each
                ' section's selected items and the other holds the index of that section's
                ' data-check item, or -1.
                ReDim ArrayIntCls_DataCurrentIndex(NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter)
                ReDim ClsArray_SelectedInfos(NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter)
                ' Type_HeaderMeisaiEqual, and any type not listed in the Select, keep Nothing and
                ' so get index -1. Only the four section arrays take part in the duplicate pass.
                For iReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual To NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter Step 1
                    Select Case iReadDataType
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                            ClsArray_SelectedInfos(iReadDataType) = Cls_DenpyouData_SelectedHeaderFooterItemInfo
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                            ClsArray_SelectedInfos(iReadDataType) = Cls_DenpyouData_SelectedHeaderItemInfo
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                            ClsArray_SelectedInfos(iReadDataType) = Cls_DenpyouData_SelectedMeisaiItemInfo
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                            ClsArray_SelectedInfos(iReadDataType) = Cls_DenpyouData_SelectedFooterItemInfo
                    End Select
                    If ClsArray_SelectedInfos(iReadDataType) IsNot Nothing Then
                        '探す'
                        ArrayIntCls_DataCurrentIndex(iReadDataType) = GetDatCheckIndex(ClsArray_SelectedInfos(iReadDataType))
                    Else
                        ArrayIntCls_DataCurrentIndex(iReadDataType) = -1
                    End If
                Next iReadDataType
                ' Each pass takes every section that still has a data-check index and compares its
                ' item with the other sections' items through Object.Equals. On the first match it
                ' calls ChangeDataCheckItem on that section's element, then sets the section's
                ' index to -1. A section already set to -1 is not compared again, so each pair is
                ' checked once, from the lower index. Example: header and footer both hold one;
                ' header is handled first, footer is skipped later. Every pass sets all remaining
                ' indexes to -1, so the loop ends on its second check.
                Do
                    Dim BlnLoop As Boolean = False
                    For iLoop As Integer = LBound(ArrayIntCls_DataCurrentIndex) To UBound(ArrayIntCls_DataCurrentIndex) Step 1
                        If ArrayIntCls_DataCurrentIndex(iLoop) <> -1 Then
                            BlnLoop = True
                            Exit For
                        End If
                    Next iLoop
                    If BlnLoop = False Then
                        Exit Do
                    Else
                        For iLoop As Integer = LBound(ArrayIntCls_DataCurrentIndex) To UBound(ArrayIntCls_DataCurrentIndex) Step 1
                            If ArrayIntCls_DataCurrentIndex(iLoop) <> -1 Then
                                '他を探す。
                                For ijLoop As Integer = LBound(ArrayIntCls_DataCurrentIndex) To UBound(ArrayIntCls_DataCurrentIndex) Step 1
                                    If iLoop <> ijLoop Then
                                        If ArrayIntCls_DataCurrentIndex(ijLoop) <> -1 Then
                                            '内容が一致するか？'
                                            If True = Object.Equals(ClsArray_SelectedInfos(iLoop)(ArrayIntCls_DataCurrentIndex(iLoop)), ClsArray_SelectedInfos(ijLoop)(ArrayIntCls_DataCurrentIndex(ijLoop))) Then
                                                '一致する場合はチェックを取る。'
                                                ChangeDataCheckItem(ClsArray_SelectedInfos(iLoop), ArrayIntCls_DataCurrentIndex(iLoop))
                                                'ループを抜ける。'
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next ijLoop
                                ArrayIntCls_DataCurrentIndex(iLoop) = -1
                            End If
                        Next iLoop
                    End If
                Loop
                ' The replacements made by the pass above are done before these clones are taken,
                ' so the stored arrays hold the replaced elements. Array.Clone is shallow: each
                ' stored array is new, but its elements are the same item objects.
                If Cls_DenpyouData_SelectedItemInfo Is Nothing Then
                    .Cls_DenpyouData_SelectedItemInfo = Nothing
                Else
                    .Cls_DenpyouData_SelectedItemInfo = DirectCast(Cls_DenpyouData_SelectedItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                End If

                If Cls_DenpyouData_SelectedHeaderFooterItemInfo Is Nothing Then
                    .Cls_DenpyouData_SelectedHeaderFooterItemInfo = Nothing
                Else
                    .Cls_DenpyouData_SelectedHeaderFooterItemInfo = DirectCast(Cls_DenpyouData_SelectedHeaderFooterItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                End If

                If Cls_DenpyouData_SelectedHeaderItemInfo Is Nothing Then
                    .Cls_DenpyouData_SelectedHeaderItemInfo = Nothing
                Else
                    .Cls_DenpyouData_SelectedHeaderItemInfo = DirectCast(Cls_DenpyouData_SelectedHeaderItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                End If

                If Cls_DenpyouData_SelectedMeisaiItemInfo Is Nothing Then
                    .Cls_DenpyouData_SelectedMeisaiItemInfo = Nothing
                Else
                    .Cls_DenpyouData_SelectedMeisaiItemInfo = DirectCast(Cls_DenpyouData_SelectedMeisaiItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                End If

                If Cls_DenpyouData_SelectedFooterItemInfo Is Nothing Then
                    .Cls_DenpyouData_SelectedFooterItemInfo = Nothing
                Else
                    .Cls_DenpyouData_SelectedFooterItemInfo = DirectCast(Cls_DenpyouData_SelectedFooterItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                End If

            End With

        Catch ex As Exception
        End Try

        ' OK is set after the Try even when an exception was swallowed, so the caller always sees
        ' OK on this path.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    '伝区チェック項目を探す'
    Private Function GetDatCheckIndex(ByVal Cls_Info() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item) As Integer
        ' Returns the first index whose ItemDataStyle is Style_DataCheck. Returns -1 for a Nothing
        ' array or when no such item exists. A Nothing element raises an exception that is caught,
        ' which also leaves -1.
        GetDatCheckIndex = -1
        Try
            If Cls_Info Is Nothing = False Then
                '伝区チェック項目を探す。'
                Dim IntLoop As Integer
                For IntLoop = 0 To Cls_Info.Length - 1 Step 1
                    If Cls_Info(IntLoop).ItemDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck Then
                        GetDatCheckIndex = IntLoop
                        Exit For
                    End If
                Next IntLoop
            End If
        Catch ex As Exception
        End Try
    End Function

    '伝区チェック項目'
    Private Sub ChangeDataCheckItem(ByRef Cls_Info() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item, ByVal IntVal_Index As Integer)
        ' Replaces the element at the index with a Clone of itself. Indexes past the end return
        ' without change. A negative index raises an exception that is caught and ignored. The
        ' element change is visible in the caller's array.
        Try
            If Cls_Info IsNot Nothing Then
                If Cls_Info.Length - 1 < IntVal_Index Then
                    Exit Sub
                End If
                Dim clsTmpInfo As New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                clsTmpInfo = DirectCast(Cls_Info(IntVal_Index).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                Cls_Info(IntVal_Index) = Nothing
                Cls_Info(IntVal_Index) = clsTmpInfo
            End If
        Catch ex As Exception
        End Try
    End Sub


    'キャンセルボタン押下
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        ' Leaves the read info untouched. Only OK writes the dialog state back.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '読込データ' 読込変換'

    'Load
    Private Sub Dialog_SettingReadDataStyle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Layout is suspended while the panels are moved and is resumed in Finally, so it resumes
        ' even if loading fails.
        Try : Me.SuspendLayout()

            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

            ' The second header/meisai panel is stacked exactly over the first, with the same
            ' bounds and anchor, so both occupy one place on the form.
            With P_CSV_HeaderMeisai2
                .Top = P_CSV_HeaderMeisai1.Top
                .Left = P_CSV_HeaderMeisai1.Left
                .Width = P_CSV_HeaderMeisai1.Width
                .Height = P_CSV_HeaderMeisai1.Height
                .Anchor = P_CSV_HeaderMeisai1.Anchor
            End With

            ' The record panel is moved into the CSV panel's parent at the same bounds, so the two
            ' panels overlap.
            With P_Recode
                .Parent = P_CSV.Parent
                .Top = P_CSV.Top
                .Left = P_CSV.Left
                .Width = P_CSV.Width
                .Height = P_CSV.Height
                .Anchor = P_CSV.Anchor
            End With

            With P_Recode_HeaderMeisai1
                .Anchor = Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Right Or _
                    Windows.Forms.AnchorStyles.Top
            End With
            With P_Recode_HeaderMeisai2
                .Top = P_Recode_HeaderMeisai1.Top
                .Left = P_Recode_HeaderMeisai1.Left
                .Width = P_Recode_HeaderMeisai1.Width
                .Height = P_Recode_HeaderMeisai1.Height
                .Anchor = P_Recode_HeaderMeisai1.Anchor
            End With


            If Cls_DefaultCellStyle Is Nothing = True Then
                Cls_DefaultCellStyle = New DataGridViewCellStyle
            End If
            If Cls_ChangeFontStyle Is Nothing = True Then
                Cls_ChangeFontStyle = New DataGridViewCellStyle
                Cls_ChangeFontStyle.Font = New Font(SystemFonts.DefaultFont.Name, SystemFonts.DefaultFont.Size, FontStyle.Bold)
            End If

            ' Two slots are created. Slot 0 holds P_Std02 and slot 1 holds P_Std01. Every slot
            ' from 1 on is moved onto slot 0's position and hidden and disabled.
            ReDim Cls_P_Std(1)

            Cls_P_Std(1) = P_Std01
            Cls_P_Std(0) = P_Std02
            For iLoop As Integer = 1 To Cls_P_Std.Length - 1 Step 1
                Cls_P_Std(iLoop).Top = Cls_P_Std(0).Top
                Cls_P_Std(iLoop).Left = Cls_P_Std(0).Left
                Cls_P_Std(iLoop).Enabled = False
                Cls_P_Std(iLoop).Visible = False
            Next iLoop

            With Cmb_StdFile
                .Items.Clear()
                ' The combo entries follow the slot order: index 0 is the CSV column specification
                ' and index 1 is the existing-CSV setting. The OK handler's warning choice depends
                ' on this order.
                For iLoop As Integer = 0 To Cls_P_Std.Length - 1 Step 1
                    Select Case iLoop
                        Case 0
                            .Items.Add("CSVファイルの列指定")
                        Case 1
                            .Items.Add("既存のCSVファイルで設定")
                    End Select
                Next iLoop
                .SelectedIndex = 0
            End With
            '帳票名'
            If String.IsNullOrEmpty(StrCls_DenpyouName) = True _
                    AndAlso Cls_Denpyo_ReadData_Info IsNot Nothing Then
                ' A name passed in through DenpyouName wins. The read info's own name is used only
                ' when none was given.
                DenpyouName = Cls_Denpyo_ReadData_Info.StrCls_DenpyouName
            End If

            '伝票用アイテム'
            Dim IntLoopDataHeaderFooter As Integer = 0
            Dim IntLoopDataHeader As Integer = 0
            Dim IntLoopDataMeisai As Integer = 0
            Dim IntLoopDataFooter As Integer = 0

            'データ一覧取得'
            Cls_DenpyouData_ItemInfo = Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList


            ' ReDim without Preserve discards the list just assigned and allocates SetDispCount +
            ' 1 empty slots. Example: a count of 10 gives indexes 0 to 10. The current item list
            ' must have at least that many entries for the copy below to succeed.
            ReDim Cls_DenpyouData_ItemInfo(Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataChangeInfoItem_SetDispCount) '更新表示ワーク数

            '変更されている場合は初期に戻す。
            If True Then
                ' Names are compared position by position over the whole current list, so the
                ' initial list must be at least as long. A single differing name replaces the
                ' entire DataChangeInfo with a clone of the initial one.
                Dim BlnChengOk As Boolean
                BlnChengOk = False
                For iLoop As Integer = 0 To Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList.Length - 1 Step 1
                    If Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(iLoop).Name <> Cls_Denpyo_ReadData_InitInfo.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(iLoop).Name Then
                        BlnChengOk = True
                        Exit For
                    End If
                Next iLoop
                If BlnChengOk = True Then
                    Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Cls_DataChangeInfo = DirectCast(Cls_Denpyo_ReadData_InitInfo.Cls_Csv_Info.Cls_DataChangeInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DataChangeInfo)
                End If
            End If

            ' Copies references from the possibly restored list. Because of that, the reset has to
            ' happen before this copy.
            For IntItemLoop As Integer = 0 To Cls_DenpyouData_ItemInfo.Length - 1 Step 1
                Cls_DenpyouData_ItemInfo(IntItemLoop) = Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(IntItemLoop)
            Next IntItemLoop

            ' Counting pass. Header items count toward both header-footer and header, meisai only
            ' toward meisai, footer toward both footer and header-footer, and any other style
            ' toward both header-footer and header. Example: Header, Meisai, Meisai, Footer and
            ' one other style give header-footer 3, header 2, meisai 2 and footer 1.
            For IntItemLoop As Integer = 0 To Cls_DenpyouData_ItemInfo.Length - 1 Step 1

                '伝票ヘッダー用データがあれば追加
                Select Case Cls_DenpyouData_ItemInfo(IntItemLoop).HeaderStyle
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                        '共通用ヘッダー（共通情報）'
                        IntLoopDataHeaderFooter = IntLoopDataHeaderFooter + 1
                        '単独内容。'
                        IntLoopDataHeader = IntLoopDataHeader + 1
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                        '明細。'
                        IntLoopDataMeisai = IntLoopDataMeisai + 1
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                        '共通用フッター（共通情報）'
                        IntLoopDataFooter = IntLoopDataFooter + 1
                        '共通用ヘッダ―（共通情報）'
                        IntLoopDataHeaderFooter = IntLoopDataHeaderFooter + 1
                    Case Else
                        '全共通。'
                        IntLoopDataHeaderFooter = IntLoopDataHeaderFooter + 1
                        IntLoopDataHeader = IntLoopDataHeader + 1
                End Select
            Next IntItemLoop
            ' An array is reallocated only when its count is nonzero. Otherwise it keeps whatever
            ' it held before.
            If IntLoopDataHeaderFooter <> 0 Then
                ReDim Cls_DenpyouData_HeaderFooterItemInfo(IntLoopDataHeaderFooter - 1)
            End If
            If IntLoopDataHeader <> 0 Then
                ReDim Cls_DenpyouData_HeaderItemInfo(IntLoopDataHeader - 1)
            End If
            If IntLoopDataMeisai <> 0 Then
                ReDim Cls_DenpyouData_MeisaiItemInfo(IntLoopDataMeisai - 1)
            End If
            If IntLoopDataFooter <> 0 Then
                ReDim Cls_DenpyouData_FooterItemInfo(IntLoopDataFooter - 1)
            End If
            'ループ
            IntLoopDataHeader = 0
            IntLoopDataMeisai = 0
            IntLoopDataFooter = 0
            IntLoopDataHeaderFooter = 0
            ' Fill pass, using the same branches as the counting pass so each counter ends exactly
            ' at its array's length. Each section gets its own Clone, so an item that appears in
            ' two sections is stored as two separate objects.
            For IntItemLoop As Integer = 0 To Cls_DenpyouData_ItemInfo.Length - 1 Step 1
                '伝票ヘッダー用データがあれば追加
                Select Case Cls_DenpyouData_ItemInfo(IntItemLoop).HeaderStyle
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                        '単独内容'
                        Cls_DenpyouData_HeaderItemInfo(IntLoopDataHeader) = DirectCast(Cls_DenpyouData_ItemInfo(IntItemLoop).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                        IntLoopDataHeader = IntLoopDataHeader + 1
                        '共通情報'
                        Cls_DenpyouData_HeaderFooterItemInfo(IntLoopDataHeaderFooter) = DirectCast(Cls_DenpyouData_ItemInfo(IntItemLoop).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                        IntLoopDataHeaderFooter = IntLoopDataHeaderFooter + 1
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                        '明細。'
                        Cls_DenpyouData_MeisaiItemInfo(IntLoopDataMeisai) = DirectCast(Cls_DenpyouData_ItemInfo(IntItemLoop).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                        IntLoopDataMeisai = IntLoopDataMeisai + 1
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                        Cls_DenpyouData_FooterItemInfo(IntLoopDataFooter) = DirectCast(Cls_DenpyouData_ItemInfo(IntItemLoop).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                        IntLoopDataFooter = IntLoopDataFooter + 1
                        '共通情報'
                        Cls_DenpyouData_HeaderFooterItemInfo(IntLoopDataHeaderFooter) = DirectCast(Cls_DenpyouData_ItemInfo(IntItemLoop).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                        IntLoopDataHeaderFooter = IntLoopDataHeaderFooter + 1
                    Case Else
                        '共通情報'
                        Cls_DenpyouData_HeaderFooterItemInfo(IntLoopDataHeaderFooter) = DirectCast(Cls_DenpyouData_ItemInfo(IntItemLoop).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                        IntLoopDataHeaderFooter = IntLoopDataHeaderFooter + 1
                        '単品。'
                        Cls_DenpyouData_HeaderItemInfo(IntLoopDataHeader) = DirectCast(Cls_DenpyouData_ItemInfo(IntItemLoop).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                        IntLoopDataHeader = IntLoopDataHeader + 1
                End Select
            Next IntItemLoop

            If Cls_Denpyo_ReadData_Info Is Nothing = False Then
                If Cls_Denpyo_ReadData_Info.Cls_Csv_Info Is Nothing = True Then
                    Cls_Denpyo_ReadData_Info.Cls_Csv_Info = New NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo
                End If
            End If

            '帳票の初期設定用'
            Dim ClsLoop_NSDDenpyoDataInfo As New NSD_DenpyoDataInfo
            ' The kind name for IntCls_HeaderKind is appended in brackets to the existing title.
            Me.Text = Me.Text & " [" & ClsLoop_NSDDenpyoDataInfo.GetDenpyouHeaderKindName(IntCls_HeaderKind) & "]"
            ClsLoop_NSDDenpyoDataInfo = Nothing

            If Cls_DenpyouDataList Is Nothing = True Then
                Cls_DenpyouDataList = New ArrayList
            End If

            If Cls_InpuCommon Is Nothing = True Then
                Cls_InpuCommon = New NSDInputCommon
            End If


            If Cls_HelpLabelList Is Nothing = True Then
                Cls_HelpLabelList = New ArrayList
            End If

            ' Every entry is cast to NSDLabel, so the list must hold only NSDLabel objects. Any
            ' other entry raises an exception that is shown through the error message box.
            If Cls_HelpLabelList Is Nothing = False Then
                For Lp_Loop As Integer = 0 To Cls_HelpLabelList.Count - 1 Step 1
                    Dim ClsLoop_Label As NSDLabel = DirectCast(Cls_HelpLabelList.Item(Lp_Loop), NSDLabel)
                    ClsLoop_Label.AutoSizeRefresh()
                Next Lp_Loop
            End If

            ' These calls run only after the section arrays, the data list, the input helper and
            ' the label list above have been set up.
            SetHelpList(True)
            SetOtherFormInfo(True)
            SetCtrl(True)
            DGV_CSV_SelectionChanged_Sub()

            ' A retry opens the dialog on its second tab.
            If BlnCls_RetryMe = True Then
                Me.TabControl1.SelectedIndex = 1
            End If

            ' These flags are set only when Load reaches its end. If an exception occurs first,
            ' they keep their previous values.
            BlnCls_Setting_Start = False
            BlnCls_StartRun = True

        Catch ex As Exception
            ' Any failure during Load is shown as an error message with the exception text. The
            ' form still opens.
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        Finally
            Me.ResumeLayout()
        End Try
    End Sub

End Class
