' Holds the enumerations, menu handlers and nested data classes of the sales-total form. Display
' size and input text size live in ClsPub_PgInfo and are persisted through ReadProgramIni and
' WriteProgramIni. Each size menu item carries its value in Tag, and SetChecked_TSMI_Visible_Info
' turns the stored values back into check marks and labels. A text size change is applied at once
' to every Cls_TextBox entry, while a display size change only takes effect after a restart.
' Nested classes carry search arguments, report rows with per-cell borders, and running totals for
' the CSV output; the methods here discard exceptions in empty Catch blocks.
Option Explicit On

Imports System.Windows.Forms
Imports System.Threading
Imports CYRIBEXStringClass
Imports CYRIBEXOutPg.CYRIBEXMouseClass
Partial Public Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form

#Region "列挙"

    ''' <summary>処理種別</summary>
    Public Enum CYRIBEXTotalStyle

        ''' <summary>集計なし</summary>
        Style_TotalNothing = 0

        ''' <summary>日合計/得意先ゴト集計</summary>
        Style_DayOrCustomer

        ''' <summary>Ｇ合計集計</summary>
        Style_Group

        ''' <summary>総合計集計</summary>
        Style_Total

        ''' <summary>最大値</summary>
        MaxIndex = Style_Total

    End Enum

    ''' <summary>合計設定タイプ</summary>
    Private Enum CYRIBEX_PG_RadioButton_Index

        ''' <summary>印字しない</summary>
        Index_Not_Ornament = 0

        ''' <summary>印字する</summary>
        Index_Ornament

        ''' <summary>最大値</summary>
        MaxIndex = Index_Ornament

    End Enum

    ''' <summary>テキストボックス検索インデックス</summary>
    Friend Enum CYRIBEX_PG_TextBox_Index

        ''' <summary>請求日開始</summary>
        Index_SeikyuDay1 = 0

        ''' <summary>請求日終了</summary>
        Index_SeikyuDay2

        ''' <summary>Ｇコード開始</summary>
        Index_GroupNo

        ''' <summary>得意先開始</summary>
        Index_Customer

        ''' <summary>最大データ数</summary>
        Index_Max = Index_Customer

    End Enum

    ''' <summary>行カラム順</summary>
    Public Enum CYRIBEXColumnsNo

        ''' <summary>Ｇ</summary>
        Columns_GroupName = 0

        ''' <summary>受注日付</summary>
        Columns_SeikyuDay

        ''' <summary>名称</summary>
        Columns_CustomerName

        ''' <summary>金額</summary>
        Columns_Money

        ''' <summary>最大列数</summary>
        MaxIndex = Columns_Money

    End Enum

    ''' <summary>選択した得意先の分類</summary>
    Enum CYRIBEX_PG_CustomerTotalStyle

        ''' <summary>得意先</summary>
        Style_Tokuisaki = 0

        ''' <summary>請求先</summary>
        Style_Seikyusaki

        ''' <summary>三次店</summary>
        Style_3Jiten

        ''' <summary>お届け先</summary>
        Style_Otodoke

        ''' <summary>チェーン</summary>
        Style_Chain

        ''' <summary>最大数</summary>
        MaxIndex = Style_Chain

    End Enum

    ''' <summary>
    ''' Start/end position pair with Index_Start as 0 and Index_End as 1, for two-element start/end
    ''' arrays.
    ''' </summary>
    Private Enum CYRIBEX_SE_Index
        Index_Start = 0
        Index_End
    End Enum

    ''' <summary>出力帳票項目</summary>
    Public Enum CYRIBEX_PG_OutColNo

        ''' <summary>Ｇ/受注日付/名称</summary>
        ColNo_Group_SeikyuDay_Customer = 0

        ''' <summary>Ｇ/名称/受注日付</summary>
        ColNo_Group_Customer_SeikyuDay

        ''' <summary>最大数</summary>
        MaxIndex = ColNo_Group_Customer_SeikyuDay

    End Enum

#End Region

#Region "メニュー表示関連"

    ''' <summary>
    ''' Builds one-hot Boolean arrays from the stored display style and input text size, so only the
    ''' menu item whose position equals the stored value is checked. For example, a stored text size
    ''' of 2 sets only BlnTextSize(2), checking TSMI_InputTxtSize_03. BlnStyle has four slots but
    ''' only three menu items read it, so a stored display style of 3 leaves no size item checked.
    ''' </summary>
    Private Sub SetChecked_TSMI_Visible_Info()

        Dim TmpClassStyleInfo As NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE
        Dim TmpInputTextSize As NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE

        Dim IntDispSize As Integer
        Dim IntTextSize As Integer

        Dim i As Integer
        Dim j As Integer

        Dim BlnStyle(0 To 3) As Boolean

        Dim BlnTextSize(0 To 5) As Boolean

        Try

            '画面表示の配列のデータ数をセット

            '画面表示種別
            TmpClassStyleInfo = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize

            '入力テキストサイズ
            TmpInputTextSize = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_InputTextSize

            '--------------------------------------------------------------------
            'セット
            '--------------------------------------------------------------------
            '画面表示種別
            IntDispSize = TmpClassStyleInfo
            ' ReDim clears every slot to False before the loop sets at most one to True.
            ReDim BlnStyle(0 To 3)

            For i = 0 To BlnStyle.Length - 1

                BlnStyle(i) = (IntDispSize = i)

            Next i

            TSMI_Size_Normal.Checked = BlnStyle(0)
            TSMI_Size_Middle.Checked = BlnStyle(1)
            TSMI_Size_Large.Checked = BlnStyle(2)

            '入力テキストサイズ
            IntTextSize = TmpInputTextSize
            ' Same reset for the six text size slots, one per input size menu item.
            ReDim BlnTextSize(0 To 5)

            For j = 0 To BlnTextSize.Length - 1

                BlnTextSize(j) = (IntTextSize = j)

            Next j

            ' The first item is labelled as the standard size. The other five show the point size
            ' GetTextFontSize gives for the current display style and SIZE_01 to SIZE_05, so their
            ' labels change with the display size.
            TSMI_InputTxtSize_01.Text = "標準"

            '入力テキストサイズ
            TSMI_InputTxtSize_02.Text = GetTextFontSize(TmpClassStyleInfo, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_01).ToString & "Point"
            TSMI_InputTxtSize_03.Text = GetTextFontSize(TmpClassStyleInfo, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_02).ToString & "Point"
            TSMI_InputTxtSize_04.Text = GetTextFontSize(TmpClassStyleInfo, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_03).ToString & "Point"
            TSMI_InputTxtSize_05.Text = GetTextFontSize(TmpClassStyleInfo, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_04).ToString & "Point"
            TSMI_InputTxtSize_06.Text = GetTextFontSize(TmpClassStyleInfo, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_05).ToString & "Point"

            TSMI_InputTxtSize_01.Checked = BlnTextSize(0)
            TSMI_InputTxtSize_02.Checked = BlnTextSize(1)
            TSMI_InputTxtSize_03.Checked = BlnTextSize(2)
            TSMI_InputTxtSize_04.Checked = BlnTextSize(3)
            TSMI_InputTxtSize_05.Checked = BlnTextSize(4)
            TSMI_InputTxtSize_06.Checked = BlnTextSize(5)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shared by all six text size items. ClsPub_PgInfo is reloaded from the ini files before this
    ''' one field is replaced, so the full set written back holds the file contents plus this
    ''' change. If Tag can't be converted to the size enum, the cast throws before the write and
    ''' nothing is saved.
    ''' </summary>
    Private Sub TSMI_InputTxtSize_Click(sender As Object, e As EventArgs) Handles TSMI_InputTxtSize_06.Click, TSMI_InputTxtSize_05.Click, TSMI_InputTxtSize_04.Click, TSMI_InputTxtSize_03.Click, TSMI_InputTxtSize_02.Click, TSMI_InputTxtSize_01.Click

        Try
            ReadProgramIni(StrPub_ProgramIniFileName, StrPub_SystemIniFileName, ClsPub_PgInfo)
            ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_InputTextSize = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE)
            WriteProgramIni(ClsPub_PgInfo, StrPub_ProgramIniFileName, StrPub_SystemIniFileName, True)
            ' The new text size is applied to the open form at once, with no restart, unlike the
            ' display size.
            ChangeDispFontSize()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Gives each Cls_TextBox wrapper a new font in its text box's current family at the size
    ''' GetTextFontSize returns. It also copies the stored size value into InputTextSize, so wrapper
    ''' state matches the saved setting. If Cls_TextBox is Nothing, reading Length throws and the
    ''' Catch leaves every font unchanged.
    ''' </summary>
    Private Sub ChangeDispFontSize()

        Dim SngFontSize As Single
        Dim i As Integer

        Try
            SngFontSize = GetTextFontSize

            For i = 0 To Cls_TextBox.Length - 1

                With Cls_TextBox(i)

                    .SetInputFont = New System.Drawing.Font(.SetTextBox.Font.FontFamily, SngFontSize)
                    .InputTextSize = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_InputTextSize

                End With

            Next i

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the colour dialog modally with this form as owner; Using disposes it when it closes.
    ''' </summary>
    Private Sub TSMI_DispColor_Click(sender As Object, e As EventArgs) Handles TSMI_DispColor.Click

        Try
            Using Frm_Color As New Dialog_Color
                Frm_Color.ShowDialog(Me)
            End Using
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Asks twice. A Yes to the first saves the new display style from the item's Tag after
    ''' reloading the ini files. A Yes to the second sets BlnCls_Restart and restarts now. A No to
    ''' the second keeps the saved style, which then applies at the next start.
    ''' </summary>
    Private Sub TSMI_Size_Click(sender As Object, e As EventArgs) Handles TSMI_Size_Large.Click, TSMI_Size_Middle.Click, TSMI_Size_Normal.Click

        Try
            If NSDMsgBox("画面サイズを変更する場合は、プログラムの再起動が必要になります。" & vbCr & vbLf & "画面サイズを変更します。よろしいですか？", MessageBoxButtons.YesNo, , MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

                ReadProgramIni(StrPub_ProgramIniFileName, StrPub_SystemIniFileName, ClsPub_PgInfo)
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE)
                WriteProgramIni(ClsPub_PgInfo, StrPub_ProgramIniFileName, StrPub_SystemIniFileName, True)

                If NSDMsgBox("プログラムを再起動します。" & vbCr & vbLf & "よろしいですか？", MessageBoxButtons.YesNo, , MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

                    BlnCls_Restart = True
                    Application.Restart()

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

    Private Sub TSMI_PrintLayout_Click(sender As Object, e As EventArgs) Handles TSMI_PrintLayout.Click

        Try

        Catch ex As Exception
        Finally

        End Try

    End Sub

    Private Sub TSMI_SetPrinter_Click(sender As Object, e As EventArgs) Handles TSMI_SetPrinter.Click

        Try

        Catch ex As Exception
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Opens HELP\HELP.HTM under the application folder with its shell handler; when the file is
    ''' absent, nothing happens.
    ''' </summary>
    Private Sub TSMI_HELP_Contents_Click(sender As Object, e As EventArgs) Handles TSMI_HELP_Contents.Click

        Try

            Dim StrHelpPath As String = CheckAndSetLastMark(GetAppPath, "\") & "HELP\HELP.HTM"

            If System.IO.File.Exists(StrHelpPath) Then

                Process.Start(StrHelpPath)

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Hands StrPub_CYRIBEX_WebAddress to the shell to open; a failure to launch is ignored.
    ''' </summary>
    Private Sub TSMI_HELP_HP_Click(sender As Object, e As EventArgs) Handles TSMI_HELP_HP.Click

        Try
            System.Diagnostics.Process.Start(StrPub_CYRIBEX_WebAddress)
        Catch ex As Exception
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Shows the version dialog modally, with no owner passed, and disposes it afterwards.
    ''' </summary>
    Private Sub TSMI_HELP_Version_Click(sender As Object, e As EventArgs) Handles TSMI_HELP_Version.Click

        Try
            Using Frm_VBox As New SFrm_About
                Frm_VBox.ShowDialog()
            End Using
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' ヘルプリストキー押下時にコンボボックスのドロップダウンを開く
    ''' </summary>
    Private Sub Cmb_DataKind_KeyDown(sender As Object, e As KeyEventArgs)

        ' The key is compared with the configured help-list key in ClsPub_PgInfo, not with a fixed
        ' key code.
        Try

            Select Case e.KeyCode

                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList

                    CType(sender, System.Windows.Forms.ComboBox).DroppedDown = True

            End Select

        Catch ex As Exception
        End Try

    End Sub

#Region "タイマー関連"

    ''' <summary>
    ''' Accepts both System.Timers.Timer and Windows Forms Timer senders. The timer is disabled
    ''' while IsStop runs, so no new tick can start during the call. If IsStop throws, Enabled =
    ''' True is skipped and the timer stays off.
    ''' </summary>
    Private Sub CtrlTimer_Tick(sender As Object, e As EventArgs)

        Try

            If TypeOf sender Is System.Timers.Timer Then

                With CType(sender, System.Timers.Timer)

                    .Enabled = False
                    IsStop()
                    .Enabled = True

                End With

            Else

                With CType(sender, System.Windows.Forms.Timer)

                    .Enabled = False
                    IsStop()
                    .Enabled = True

                End With

            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

    Private Sub SetStatusLabel(ByVal StrVal_Data As String)

        Try
            ToolStripStatusLabel1.Text = StrVal_Data

            ' Each status message advances the shared counter by one, so the progress bar moves
            ' one step per SetStatusLabel call.
            IntCls_ProgressBarCount += 1
            SetProgressBar(IntCls_ProgressBarCount)

        Catch ex As Exception
        Finally
        End Try

    End Sub

#Region "Ｆ１キーイベント用"

    ''' <summary>F1キーを押下時にTextBoxのヘルプボタンを押下された状態する為の項目クラス</summary>
    Public Class CYRIBEX_PG_HelpListButtonInfo

        ''' <summary>ヘルプリスト参照テーブルNo.</summary>
        Public Int_TableNo As Integer

        ''' <summary>ヘルプリスト参照テーブル FieldNo.</summary>
        Public Str_FieldNo As String

        ''' <summary>ヘルプリストを参照するテキストボックス</summary>
        Public Cls_TextBox As TextBox

    End Class

#End Region

#Region "検索設定を行うクラス"

    ''' <summary>
    ''' Bundles the file, key and start/end range data for one search. Dispose only drops references
    ''' and releases nothing itself.
    ''' </summary>
    Public Class CYRIBEX_PG_SetSearchArgumentInfo
        Implements IDisposable

        ''' <summary>検索テーブル選択No.</summary>
        Public IntCls_SearchInfoNo As Integer

        ''' <summary>ファイル情報クラス</summary>
        Public Cls_FileInfo As NSDDataFile.NSD_DataFileInfo

        ''' <summary>レコードオープン用キー情報クラス</summary>
        Public Cls_FSearchInfo As NSDDataFile.NSD_SEARCH_DATA_NAME_INFO

        ''' <summary>レコード取得位置指定情報配列</summary>
        Public IntCls_GetStyle() As NSDDataFile.NSD_SEARCH_GET_STYLE

        ''' <summary>レコード終了取得位置指定情報配列</summary>
        Public IntCls_GetEndStyle() As NSDDataFile.NSD_SEARCH_GET_STYLE = Nothing

        ''' <summary>開始キー入力情報配列</summary>
        Public StrCls_StartData() As String = Nothing

        ''' <summary>終了キー入力情報配列</summary>
        Public StrCls_EndData() As String = Nothing

        ''' <summary>キー指定の検索用ワーク以外で使用するクラス</summary>
        Public Cls_SearchArgumentInfo As NSDDataFile.NSD_SEARCH_ARGUMENT_INFO = Nothing

        ''' <summary>検索キーリスト格納クラス</summary>
        Public Cls_SearchKeyList() As NSDDataFile.NSD_DATA_SearchKeyInfo = Nothing

        Public Sub New()

            Try

            Catch ex As Exception
            Finally
            End Try

        End Sub

        ''' <summary>
        ''' IDisposable.Disposeインターフェイス
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose

            Try

                Cls_FileInfo = Nothing
                Cls_FSearchInfo = Nothing

                IntCls_GetStyle = Nothing

                StrCls_StartData = Nothing
                StrCls_EndData = Nothing

                Cls_SearchArgumentInfo = Nothing

                ' Each key list element is cleared before the array reference itself, and an empty
                ' or missing list is skipped.
                If Cls_SearchKeyList IsNot Nothing Then

                    For i As Integer = 0 To Cls_SearchKeyList.Length - 1

                        If Cls_SearchKeyList(i) IsNot Nothing Then
                            Cls_SearchKeyList(i) = Nothing
                        End If

                    Next i

                    Cls_SearchKeyList = Nothing

                End If

            Catch ex As Exception
            Finally
            End Try

        End Sub

    End Class

#End Region

#Region "帳票出力用"

    ''' <summary>
    ''' One row of the sales-total report. IntCls_TotalStyle marks whether the row is a detail row
    ''' (Style_TotalNothing) or a day/customer, group or grand total. Cls_OutData holds the row's
    ''' cells.
    ''' </summary>
    Public Class CYRIBEX_PG_UriageSyuukeiInfo

        ''' <summary>集計の種別（何も印字されない項目）</summary>
        Public IntCls_TotalStyle As CYRIBEXTotalStyle = CYRIBEXTotalStyle.Style_TotalNothing

        ''' <summary>Ｇコード</summary>
        Public IntCls_Group As Integer = 0

        ''' <summary>得意先コード</summary>
        Public IntCls_CustomerID As Long = 0

        ''' <summary>得意先名称</summary>
        Public StrCls_CustomerNo As String

        ''' <summary>請求日</summary>
        Public DateCls_EndDay As Date

        ''' <summary>金額</summary>
        Public IntCls_Money As Long = 0

        ''' <summary>取引データ</summary>
        Public Cls_OutData() As CYRIBEX_PG_UriageSyuukeiDataInfo

    End Class

    ''' <summary>
    ''' One printed cell: its text plus a border style for each side, and all four sides default to
    ''' Style_Line.
    ''' </summary>
    Public Class CYRIBEX_PG_UriageSyuukeiDataInfo

        ''' <summary>出力文字列</summary>
        Public StrCls_OutData As String = Nothing

        ''' <summary>左罫線タイプ</summary>
        Public Int_Boder_Left As NSDOutPg.NSD_Out_BorderStyle = NSDOutPg.NSD_Out_BorderStyle.Style_Line

        ''' <summary>右罫線タイプ</summary>
        Public Int_Boder_Right As NSDOutPg.NSD_Out_BorderStyle = NSDOutPg.NSD_Out_BorderStyle.Style_Line

        ''' <summary>上罫線タイプ</summary>
        Public Int_Boder_Top As NSDOutPg.NSD_Out_BorderStyle = NSDOutPg.NSD_Out_BorderStyle.Style_Line

        ''' <summary>下罫線タイプ</summary>
        Public Int_Boder_Bottom As NSDOutPg.NSD_Out_BorderStyle = NSDOutPg.NSD_Out_BorderStyle.Style_Line

    End Class

#End Region

#Region "表示及び集計関連"

    ''' <summary>
    ''' Pairs a customer category value with its display name.
    ''' </summary>
    Public Class CYRIBEX_PG_CustomerTotalStyleInfo

        ''' <summary>番号</summary>
        Public IntCls_StyleNo As CYRIBEX_PG_CustomerTotalStyle = CYRIBEX_PG_CustomerTotalStyle.Style_Tokuisaki

        ''' <summary>名称</summary>
        Public StrCls_Name As String = Nothing

        ''' <summary>
        ''' Returning the name means any control or string conversion that uses ToString shows the
        ''' category name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return StrCls_Name
        End Function

    End Class

    ''' <summary>選択行位置インデックス</summary>
    Public Class CYRIBEX_PG_OutColNoInfo

        ''' <summary>番号</summary>
        Public IntCls_OutColNo As CYRIBEX_PG_OutColNo = CYRIBEX_PG_OutColNo.ColNo_Group_SeikyuDay_Customer

        ''' <summary>名称</summary>
        Public StrCls_Name As String = Nothing

        ''' <summary>
        ''' As above, the display name stands in for the object wherever ToString is used.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return StrCls_Name
        End Function

    End Class

#End Region

#Region "CSVデータ出力関連"

    ''' <summary>
    ''' Running state for the CSV totals. Int64_BeforeCustomerID starts at -1 and Date_BeforeDay at
    ''' the default date, so the first record never matches a previous customer or day. The
    ''' customer, group and grand totals are kept as separate Long sums.
    ''' </summary>
    Public Class CYRIBEX_PG_OutTotalInfo

        ''' <summary>得意先集計前回データ</summary>
        Public Int64_BeforeCustomerID As Long = -1

        ''' <summary>日付集計前回データ</summary>
        Public Date_BeforeDay As Date = Nothing

        ''' <summary>得意先は金額集計した場合 True</summary>
        Public Bln_CustomerTotal As Boolean = False

        ''' <summary>総合計</summary>
        Public Int64_TotalMoney As Long = 0

        ''' <summary>Ｇコード合計</summary>
        Public Int64_GroupTotalMoney As Long = 0

        ''' <summary>得意先合計</summary>
        Public Int64_CustomerMoney As Long = 0

    End Class

#End Region

End Class
