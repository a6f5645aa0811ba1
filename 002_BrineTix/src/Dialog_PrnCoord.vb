''' <summary>
''' 伝票の型1つ・印刷パターン1つの印刷レイアウト: 項目毎に印刷するか、見出し、位置（mm）、文字の大きさと、
''' 用紙全体のずれ、明細の行の間隔。「標準に戻す」で標準のレイアウトにする。OK で一覧の PatternNo の項目を置き換える。
''' </summary>
Public Class Dialog_PrnCoord
    Inherits Dialog_PrintInfoBase

    ''' <summary>プリンター情報フォルダ</summary>
    Public Property InformationFolder As String

    ''' <summary>
    ''' The column positions matter: SaveInfo reads 0 as print, 1 as title, 3 as X, 4 as Y and 5 as
    ''' size. Column 2 is display only.
    ''' </summary>
    Private ReadOnly DGV_Item As New DataGridView With {.Location = New Point(12, 12), .Size = New Size(520, 300), .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
    ''' <summary>
    ''' Paper offsets are limited to -50 to 50 mm, in steps of one decimal place.
    ''' </summary>
    Private ReadOnly NUD_OffsetX As New NumericUpDown With {.Location = New Point(90, 322), .Width = 60, .DecimalPlaces = 1, .Minimum = -50, .Maximum = 50}
    Private ReadOnly NUD_OffsetY As New NumericUpDown With {.Location = New Point(210, 322), .Width = 60, .DecimalPlaces = 1, .Minimum = -50, .Maximum = 50}
    Private ReadOnly NUD_Pitch As New NumericUpDown With {.Location = New Point(350, 322), .Width = 60, .DecimalPlaces = 1, .Minimum = 1, .Maximum = 50}
    ''' <summary>
    ''' This is the layout being edited: a clone, or the standard layout's clone after the reset
    ''' button. The list entry is replaced only by SaveInfo.
    ''' </summary>
    Private ClsCls_Layout As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo

    Public Sub New()
        MyBase.New(New Size(544, 390))
        DGV_Item.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = "印刷", .Width = 40})
        DGV_Item.Columns.Add("Title", "見出し")
        DGV_Item.Columns.Add("Kind", "区分")
        DGV_Item.Columns.Add("X", "横(mm)")
        DGV_Item.Columns.Add("Y", "縦(mm)")
        DGV_Item.Columns.Add("Size", "文字(pt)")
        ' Columns 2 to 5 get width 64, then the title column is widened to 200.
        For IntCol As Integer = 2 To 5
            DGV_Item.Columns(IntCol).Width = 64
        Next
        DGV_Item.Columns(1).Width = 200
        DGV_Item.Columns(2).ReadOnly = True
        Dim Btn_Init As New Button With {.Text = "標準に戻す", .Location = New Point(12, 356), .Width = 90}
        ' A clone of the standard layout is shown, so editing never changes InitPrintLayOutInfo.
        ' It replaces the list entry only if OK follows.
        AddHandler Btn_Init.Click, Sub() ShowLayout(DirectCast(InitPrintLayOutInfo.Clone, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo))
        Controls.AddRange(New Control() {DGV_Item, New Label With {.Text = "ずれ 横", .Location = New Point(12, 325), .AutoSize = True}, NUD_OffsetX,
                                         New Label With {.Text = "縦", .Location = New Point(180, 325), .AutoSize = True}, NUD_OffsetY,
                                         New Label With {.Text = "明細行間", .Location = New Point(285, 325), .AutoSize = True}, NUD_Pitch, Btn_Init})
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' PatternNo is zero based, so pattern 0 shows as "... 1" in the title.
        Text = "印刷レイアウト：" & DenpyouName & " " & (PatternNo + 1)
        ' Editing a clone means Cancel leaves PrintLayOutInfoList(PatternNo) exactly as it was.
        ShowLayout(DirectCast(PrintLayOutInfoList(PatternNo).Clone, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo))
    End Sub

    Private Sub ShowLayout(ByVal ClsVal_Layout As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo)
        ClsCls_Layout = ClsVal_Layout
        ' NumericUpDown.Value rejects values outside Minimum to Maximum. Stored offsets must lie
        ' within -50 to 50 and the pitch within 1 to 50.
        NUD_OffsetX.Value = CDec(ClsVal_Layout.Sng_OffsetX)
        NUD_OffsetY.Value = CDec(ClsVal_Layout.Sng_OffsetY)
        NUD_Pitch.Value = CDec(ClsVal_Layout.Sng_MeisaiPitch)
        DGV_Item.Rows.Clear()
        For Each ClsItem As CYRIBEXPrinterPrintInfo.CYRIBEX_P_ItemInfo In ClsVal_Layout.Cls_Item
            ' Rows are added in Cls_Item order. SaveInfo relies on row i being item i.
            DGV_Item.Rows.Add(ClsItem.Bln_Print, ClsItem.Str_Title, If(ClsItem.Bln_Meisai, "明細", "ヘッダー"), ClsItem.Sng_X, ClsItem.Sng_Y, ClsItem.Sng_FontSize)
        Next
    End Sub

    ''' <summary>表の値をレイアウトに戻す（数でない位置・大きさは元のまま）</summary>
    Protected Overrides Sub SaveInfo()
        ' EndEdit commits a cell still being edited so its typed value is read below.
        DGV_Item.EndEdit()
        ClsCls_Layout.Sng_OffsetX = CSng(NUD_OffsetX.Value)
        ClsCls_Layout.Sng_OffsetY = CSng(NUD_OffsetY.Value)
        ClsCls_Layout.Sng_MeisaiPitch = CSng(NUD_Pitch.Value)
        For IntRow As Integer = 0 To ClsCls_Layout.Cls_Item.Length - 1
            With ClsCls_Layout.Cls_Item(IntRow)
                Dim ClsCells As DataGridViewCellCollection = DGV_Item.Rows(IntRow).Cells
                .Bln_Print = CBool(ClsCells(0).Value)
                .Str_Title = CStr(ClsCells(1).Value)
                ' Text that is not a number keeps the previous position. Typing "abc" in X leaves
                ' Sng_X unchanged.
                If IsNumeric(ClsCells(3).Value) Then .Sng_X = CSng(ClsCells(3).Value)
                If IsNumeric(ClsCells(4).Value) Then .Sng_Y = CSng(ClsCells(4).Value)
                ' The font size must also be above zero. Entering 0 or -3 keeps the previous size.
                If IsNumeric(ClsCells(5).Value) AndAlso CSng(ClsCells(5).Value) > 0 Then .Sng_FontSize = CSng(ClsCells(5).Value)
            End With
        Next
        ' The edited layout replaces the list entry only here, which the base class runs on OK.
        PrintLayOutInfoList(PatternNo) = ClsCls_Layout
    End Sub

End Class
