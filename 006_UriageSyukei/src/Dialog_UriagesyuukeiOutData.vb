''' <summary>
''' 売上集計表の画面出力：集計した行を 4 列（グループ名・〆日・取引先・金額）の表で見せる。
''' 合計行ありのときは各セルの罫線（Int_Boder_*）を Excel 出力と同じに描く。
''' </summary>
Public Class Dialog_UriagesyuukeiOutData
    Inherits System.Windows.Forms.Form

    ''' <summary>行カラム順</summary>
    Public Enum NSDColumnsNo
        ''' <summary>
        ''' The values match the order in which Dialog_Load adds columns, so Columns_Money (3)
        ''' selects the amount column.
        ''' </summary>
        Columns_GroupName = 0
        Columns_SeikyuDay
        Columns_CustomerName
        Columns_Money
        MaxIndex = Columns_Money
    End Enum

    ''' <summary>グループ毎の出力行（Item_StringSort、Data は NSD_PG_UriageSyuukeiInfo）</summary>
    Public GroupTotalList() As ArrayList = Nothing

    ''' <summary>〆日と取引先の列順</summary>
    Public OutColNo As NSD_PG_OutColNo = NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer

    ''' <summary>True：合計行あり（セルの罫線を描く）</summary>
    Public CheckTotal As Boolean = False

    Friend WithEvents Grid_OutData As New DataGridView
    Private WithEvents Btn_Close As New Button

    ''' <summary>
    ''' The dialog is built in code, with a read-only grid and a close button.
    ''' </summary>
    Public Sub New()
        Me.Text = "売上集計表"
        Me.ClientSize = New Size(640, 480)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        With Grid_OutData
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .RowHeadersVisible = False
            .BackgroundColor = SystemColors.Window
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        End With
        With Btn_Close
            .Text = "閉じる"
            .Dock = DockStyle.Bottom
            .DialogResult = DialogResult.Cancel
        End With
        ' With Btn_Close as the CancelButton, Esc closes the dialog with DialogResult.Cancel.
        Me.CancelButton = Btn_Close
        ' The grid is added first and the button second. Docking lays out the last-added control
        ' first, so the button takes the bottom strip and the grid fills the rest.
        Me.Controls.Add(Grid_OutData)
        Me.Controls.Add(Btn_Close)
    End Sub

    ''' <summary>列と行をつくる（列見出しは Excel 出力と同じ順）</summary>
    Private Sub Dialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Only ColNo_Group_SeikyuDay_Customer puts 〆日 before 取引先; any other OutColNo swaps the
        ' headers of the two middle columns.
        Dim BlnWk_DayFirst As Boolean = (OutColNo = NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer)
        With Grid_OutData
            .Columns.Add("GroupName", "グループ名")
            .Columns.Add("Col1", If(BlnWk_DayFirst, "〆日", "取引先"))
            .Columns.Add("Col2", If(BlnWk_DayFirst, "取引先", "〆日"))
            .Columns.Add("Money", "金額")
            .Columns(NSDColumnsNo.Columns_Money).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If CheckTotal Then
                ' Grid lines are turned off because CellPainting draws each cell's own borders.
                .CellBorderStyle = DataGridViewCellBorderStyle.None
            End If
            ' A missing list leaves the grid with columns and no rows.
            If GroupTotalList Is Nothing Then Exit Sub
            For Each ClsWk_List As ArrayList In GroupTotalList
                If ClsWk_List Is Nothing Then Continue For
                For Each ClsWk_Item As NSDSort.Item_StringSort In ClsWk_List
                    Dim ClsWk_Row As NSD_PG_UriageSyuukeiInfo = CType(ClsWk_Item.Data, NSD_PG_UriageSyuukeiInfo)
                    ' Each Cls_OutData entry fills one cell in order, so the entries must line up
                    ' with the four columns. Rows.Add returns the new row's index.
                    Dim IntWk_Row As Integer = .Rows.Add(ClsWk_Row.Cls_OutData.Select(Function(c) c.StrCls_OutData).ToArray)
                    ' CellPainting reads the border styles from this Tag.
                    .Rows(IntWk_Row).Tag = ClsWk_Row
                Next
            Next
        End With
    End Sub

    ''' <summary>合計行あり：セルの四辺を NSD_Out_BorderStyle で描く（実線・点線・なし）</summary>
    Private Sub Grid_OutData_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles Grid_OutData.CellPainting
        ' Header cells have index -1 and are left to the grid's own painting.
        If Not CheckTotal OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        ' The cell is painted normally first, and the borders are drawn over it.
        e.Paint(e.CellBounds, DataGridViewPaintParts.All)
        With CType(Grid_OutData.Rows(e.RowIndex).Tag, NSD_PG_UriageSyuukeiInfo).Cls_OutData(e.ColumnIndex)
            Dim Rct As Rectangle = e.CellBounds
            ' Right and Bottom are reduced by 1 so that the lines stay inside the cell bounds.
            DrawSide(e.Graphics, .Int_Boder_Top, Rct.Left, Rct.Top, Rct.Right - 1, Rct.Top)
            DrawSide(e.Graphics, .Int_Boder_Bottom, Rct.Left, Rct.Bottom - 1, Rct.Right - 1, Rct.Bottom - 1)
            DrawSide(e.Graphics, .Int_Boder_Left, Rct.Left, Rct.Top, Rct.Left, Rct.Bottom - 1)
            DrawSide(e.Graphics, .Int_Boder_Right, Rct.Right - 1, Rct.Top, Rct.Right - 1, Rct.Bottom - 1)
        End With
        ' Handled stops the grid from painting the cell again over the borders.
        e.Handled = True
    End Sub

    Private Sub DrawSide(ByVal ClsVal_Graphics As Graphics, ByVal EnmVal_Style As NSDOutPg.NSD_Out_BorderStyle, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        ' Style_None draws nothing, Style_HalfLine draws a dotted line, and every other value
        ' draws a solid line.
        If EnmVal_Style = NSDOutPg.NSD_Out_BorderStyle.Style_None Then Exit Sub
        Using ClsWk_Pen As New Pen(Color.Black)
            If EnmVal_Style = NSDOutPg.NSD_Out_BorderStyle.Style_HalfLine Then
                ClsWk_Pen.DashStyle = Drawing2D.DashStyle.Dot
            End If
            ClsVal_Graphics.DrawLine(ClsWk_Pen, X1, Y1, X2, Y2)
        End Using
    End Sub

End Class
