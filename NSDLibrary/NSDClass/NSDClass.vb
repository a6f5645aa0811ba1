Namespace NSDClass

    ''' <summary>追加・編集の別（ダイアログの EditStyle）</summary>
    Public Enum NSD_EDIT_STYLE
        Style_Add = 0
        Style_Edit = 1
    End Enum

    ''' <summary>画面とデータ（バッファ）の間の写しの向き</summary>
    Public Enum NSD_PG_SetCtrlBuffStyle
        BufferToCtrl = 0        'データ → 画面
        CtrlToBuffer = 1        '画面 → データ
        ''' <summary>
        ''' mDebug has the same value as CtrlToBuffer, so code that checks the style cannot tell the
        ''' two apart.
        ''' </summary>
        mDebug = CtrlToBuffer   '画面 → データ（印刷時の呼出し）
    End Enum

    ''' <summary>貸出伝票ヘッダーの取引先コード欄のテキストボックス番号（テーブルの項目番号）</summary>
    Public Enum NSD_PG_TextBoxStyle
        ''' <summary>
        ''' These values are copied from the header table's text index enum, so renumbering that
        ''' enum changes these too.
        ''' </summary>
        TakusoukakeToOtherCompany_1 = TblWrite.CYRIBEXSystemTableWrite.NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_1Code
        TakusoukakeToOtherCompany_3 = TblWrite.CYRIBEXSystemTableWrite.NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_3Code
        Gyousha = TblWrite.CYRIBEXSystemTableWrite.NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_OtodokeCode
        ChainCode = TblWrite.CYRIBEXSystemTableWrite.NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_ChainCode
    End Enum

    Public Class NSD_PrinterInfo

        ''' <summary>印刷パターン（印刷ボタン）の標準の名前</summary>
        Public Class NSD_PrinterLayoutStdInfo
            Implements IDisposable

            ''' <summary>パターン番号 0 から順に「パターン1」「パターン2」…</summary>
            Public Function GetStdPattenName(ByVal IntVal_PatternNo As Integer) As String
                Return "パターン" & (IntVal_PatternNo + 1).ToString
            End Function

            Public Sub Dispose() Implements IDisposable.Dispose
            End Sub
        End Class

    End Class

    ''' <summary>文字列の分割・切り取り・空白除去</summary>
    Public Class NSD_StringInfo
        Implements IDisposable

        ''' <summary>区切り文字列で分ける（空の要素も残す）</summary>
        Public Function NSDSplit(ByVal StrVal As String, ByVal StrVal_Separator As String) As String()
            If StrVal Is Nothing Then Return Nothing
            ' StringSplitOptions.None keeps empty items: "a,,b" split on "," gives {"a", "", "b"},
            ' and an empty string gives {""}.
            Return StrVal.Split(New String() {StrVal_Separator}, StringSplitOptions.None)
        End Function

        ''' <summary>最初の区切り文字列より前を返す（無ければそのまま）</summary>
        Public Function NSDCutString(ByVal StrVal As String, ByVal StrVal_Separator As String) As String
            If StrVal Is Nothing OrElse String.IsNullOrEmpty(StrVal_Separator) Then Return StrVal
            Dim IntPos As Integer = StrVal.IndexOf(StrVal_Separator, StringComparison.Ordinal)
            ' The match is ordinal, so "AB-12" with "-" gives "AB".
            Return If(IntPos < 0, StrVal, StrVal.Substring(0, IntPos))
        End Function

        ''' <summary>前後の半角・全角の空白を除く</summary>
        Public Function NSDTrim(ByVal StrVal As String) As String
            If StrVal Is Nothing Then Return Nothing
            ' Tabs are trimmed as well as half-width and full-width spaces; line breaks are not.
            Return StrVal.Trim(" "c, "　"c, ControlChars.Tab)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    ''' <summary>計算・判定の補助</summary>
    Public Class NSD_CalcInfo

        ''' <summary>"1", "-1", "True", "ON", "Yes", "○" 等を True に、それ以外を False にする</summary>
        Public Function CBoolean(ByVal ObjVal As Object) As Boolean
            If ObjVal Is Nothing OrElse IsDBNull(ObjVal) Then Return False
            ' A Boolean is returned as it is. Any other value is compared as upper-case text, so
            ' "yes" counts as "YES".
            If TypeOf ObjVal Is Boolean Then Return CBool(ObjVal)
            Dim StrVal As String = ObjVal.ToString.Trim.ToUpperInvariant
            Select Case StrVal
                Case "TRUE", "ON", "YES", "Y", "○", "◯", "〇"
                    Return True
            End Select
            Dim DblVal As Double
            ' Numeric text is True when it is not zero, so "-1" is True and "0" is False; text
            ' that is not a number is False.
            Return Double.TryParse(StrVal, DblVal) AndAlso DblVal <> 0
        End Function

    End Class

    ''' <summary>
    ''' 項目データのマクロ。マクロは1行1式で、上の行から順に計算する。
    ''' 「$名前=式」は変数に代入、それ以外の行は式の値をその項目の値にする。
    ''' 式は「&amp;」で文字列をつなぐ。項は "文字列"、$D1…（読込データの1列目…）、$名前（変数）、
    ''' または数字と + - * / ( ) の計算式（変数を置き換えた後で計算する）。
    ''' </summary>
    Public Class NSDMacro
        Implements IDisposable

        ''' <summary>マクロの変数（名前と値）</summary>
        Public Class NSDVariableInfo
            Public StrCls_Name As String
            Public ObjCls_Value As Object
        End Class

        ''' <summary>呼び出し元が持つ変数リスト（要素毎にNSDVariableInfoのリスト）</summary>
        Public All_VariableList() As ArrayList
        ''' <summary>呼び出し元が持つ文字列定数</summary>
        Public All_VariableStartString() As String

        ''' <summary>
        ''' Names ignore case, so $Total and $TOTAL are the same variable. Values stay until
        ''' ClearVariableList or Dispose, so they carry over between lines and between macros.
        ''' </summary>
        Private ClsCls_Variables As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private StrCls_SourceData() As String = New String() {}
        Private StrCls_Value As String = ""

        Public Sub ClearVariableList()
            ClsCls_Variables.Clear()
            StrCls_Value = ""
        End Sub

        ''' <summary>マクロを行に分ける（空行は除く）。読込データは$D1…で参照する。</summary>
        Public Function GetMacros(ByVal StrVal_Macro As String, ByVal StrVal_SourceData() As String, ByVal StrVal_NewLine As String) As String()
            ' Keep the source row for $D1… in later Calc_UsedSelect calls. Call order is
            ' GetMacros, then Calc_UsedSelect for each returned line, then GetValue.
            StrCls_SourceData = If(StrVal_SourceData, New String() {})
            ' Lines are split on the given line break and also on a bare LF. A stray CR is then
            ' trimmed away, and lines that are only blanks are dropped.
            Return StrVal_Macro.Split(New String() {StrVal_NewLine, vbLf}, StringSplitOptions.RemoveEmptyEntries).
                Select(Function(s) s.Trim()).Where(Function(s) s.Length > 0).ToArray()
        End Function

        ''' <summary>1行を計算する（代入または値）</summary>
        Public Sub Calc_UsedSelect(ByVal StrVal_Line As String)
            Dim IntEq As Integer = StrVal_Line.IndexOf("="c)
            ' A line is an assignment only when the text before its first "=" is "$" and word
            ' characters. "$a = $D1" assigns a, while "x=1" and "$a" are evaluated as values.
            If StrVal_Line.StartsWith("$") AndAlso IntEq > 1 AndAlso
               Text.RegularExpressions.Regex.IsMatch(StrVal_Line.Substring(0, IntEq).Trim(), "^\$\w+$") Then
                ' The name is stored without its "$" and trimmed.
                ClsCls_Variables(StrVal_Line.Substring(1, IntEq - 1).Trim()) = Evaluate(StrVal_Line.Substring(IntEq + 1))
            Else
                ' An assignment leaves the value alone, so after a macro the value comes from its
                ' last value line.
                StrCls_Value = Evaluate(StrVal_Line)
            End If
        End Sub

        Public Function GetValue() As String
            Return StrCls_Value
        End Function

        Private Function Evaluate(ByVal StrVal_Expr As String) As String
            Dim StrResult As New Text.StringBuilder
            ' Each match is either a quoted run or a run of characters other than "&". The "&"
            ' joiners are never matched, so they drop out. In "\"No.\" & $D1" the terms are
            ' "\"No.\"", a lone space that is skipped, and " $D1".
            For Each StrTerm As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(StrVal_Expr, """[^""]*""|[^&]+")
                Dim StrItem As String = StrTerm.Value.Trim()
                If StrItem.Length = 0 Then Continue For
                ' Quoted text is added without its quotes, and no variables are replaced inside
                ' it.
                If StrItem.StartsWith("""") Then
                    StrResult.Append(StrItem.Substring(1, StrItem.Length - 2))
                    Continue For
                End If
                ' Each $name is replaced by its value before any arithmetic is tried. A name that
                ' is not found becomes "".
                StrItem = Text.RegularExpressions.Regex.Replace(StrItem, "\$(\w+)", Function(m) VariableValue(m.Groups(1).Value))
                ' The term is calculated only when it holds nothing but digits, spaces, dots,
                ' commas, parentheses and operators, with at least one operator. "1,200*2" gives
                ' 2400, while "1,200" stays as text. If Compute throws, the term keeps its
                ' replaced text, commas included.
                If Text.RegularExpressions.Regex.IsMatch(StrItem, "^[\d\s\.\+\-\*/\(\),]+$") AndAlso Text.RegularExpressions.Regex.IsMatch(StrItem, "[\+\-\*/]") Then
                    Try
                        Using ClsTable As New DataTable
                            ' DataTable.Compute evaluates the expression. The invariant culture
                            ' keeps "." as the decimal point in the result.
                            StrItem = Convert.ToString(ClsTable.Compute(StrItem.Replace(",", ""), Nothing), Globalization.CultureInfo.InvariantCulture)
                        End Using
                    Catch ex As Exception
                    End Try
                End If
                StrResult.Append(StrItem)
            Next
            Return StrResult.ToString()
        End Function

        Private Function VariableValue(ByVal StrVal_Name As String) As String
            Dim IntCol As Integer
            If StrVal_Name.StartsWith("D", StringComparison.OrdinalIgnoreCase) AndAlso Integer.TryParse(StrVal_Name.Substring(1), IntCol) Then
                ' $D1 is element 0. A column past the end of the source row, or below 1, gives "".
                Return If(IntCol >= 1 AndAlso IntCol <= StrCls_SourceData.Length, StrCls_SourceData(IntCol - 1), "")
            End If
            ' Lookup order is source columns first, then this macro's variables, then the caller's
            ' lists; the first match wins.
            If ClsCls_Variables.ContainsKey(StrVal_Name) Then Return ClsCls_Variables(StrVal_Name)
            If All_VariableList IsNot Nothing Then
                For Each ClsList As ArrayList In All_VariableList
                    If ClsList Is Nothing Then Continue For
                    For Each ClsVar As NSDVariableInfo In ClsList
                        ' Names in the caller's lists match with or without a leading "$".
                        If String.Equals(ClsVar.StrCls_Name, "$" & StrVal_Name, StringComparison.OrdinalIgnoreCase) OrElse
                           String.Equals(ClsVar.StrCls_Name, StrVal_Name, StringComparison.OrdinalIgnoreCase) Then Return Convert.ToString(ClsVar.ObjCls_Value)
                    Next
                Next
            End If
            Return ""
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Only the variables are cleared; the last value and the source row stay.
            ClsCls_Variables.Clear()
        End Sub

    End Class

    ''' <summary>コンボボックスの項目：表示文字と値</summary>
    Public Class NSD_CommonItemDataInfo
        Private StrCls_Text As String

        Public Property Data As Object

        Public Sub New(ByVal StrVal_Text As String, ByVal ObjVal_Data As Object)
            StrCls_Text = StrVal_Text
            Data = ObjVal_Data
        End Sub

        ''' <summary>
        ''' A ComboBox with no DisplayMember shows each item's ToString, so this is the text the
        ''' user sees.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return StrCls_Text
        End Function
    End Class

    ''' <summary>NSD_CommonItemDataInfo を持つコンボボックスの値の読み書き</summary>
    Public Class NSD_CommonItemData
        Implements IDisposable

        ''' <summary>選ばれている項目の値（未選択は Nothing）</summary>
        Public Function GetDataValue(ByVal CmbVal As ComboBox) As Object
            ' Items of any other type count as no selection.
            Dim ClsItem As NSD_CommonItemDataInfo = TryCast(CmbVal.SelectedItem, NSD_CommonItemDataInfo)
            Return If(ClsItem Is Nothing, Nothing, ClsItem.Data)
        End Function

        ''' <summary>値が等しい項目を選ぶ。無ければ False（選択は変えない）</summary>
        Public Function SelectDataValue(ByVal CmbVal As ComboBox, ByVal ObjVal_Data As Object) As Boolean
            For IntLoop As Integer = 0 To CmbVal.Items.Count - 1
                Dim ClsItem As NSD_CommonItemDataInfo = TryCast(CmbVal.Items(IntLoop), NSD_CommonItemDataInfo)
                ' Both values go through CLng, so Data 5 and "5" match. Text that is not a number
                ' raises an exception instead of returning False. The first matching item wins.
                If ClsItem IsNot Nothing AndAlso Object.Equals(CLng(ClsItem.Data), CLng(ObjVal_Data)) Then
                    ' Setting SelectedIndex raises the combo box's SelectedIndexChanged event.
                    CmbVal.SelectedIndex = IntLoop
                    Return True
                End If
            Next
            Return False
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    ''' <summary>フォームに登録したコンボボックスと、フォーカス時に枠色を変えるグループボックス</summary>
    Public Class NSD_Combobox_Info
        Implements IDisposable

        Public Cls_Cmb As ComboBox
        Public Cls_BColorChangeCtrl As NSDCtrl.NSDGroupBox
        ''' <summary>
        ''' -1 means no item is selected, the same as ComboBox.SelectedIndex.
        ''' </summary>
        Public Int_SelectedIndex As Integer = -1
        Public Int_BeforeSelectedIndex As Integer = -1

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Only the references are dropped; the controls themselves are not disposed.
            Cls_Cmb = Nothing
            Cls_BColorChangeCtrl = Nothing
        End Sub

    End Class

    ''' <summary>コントロールの描画の補助</summary>
    Public Class NSD_ControlInfo

        ''' <summary>「…」ボタンに貼るドロップダウンの矢印の画像</summary>
        Public Function GetDropDownComboButtonImage() As Image
            ' The Graphics is disposed here, but the returned Bitmap is not; whoever takes it owns
            ' it.
            Dim Bmp As New Bitmap(16, 16)
            Using Gr As Graphics = Graphics.FromImage(Bmp)
                ControlPaint.DrawComboButton(Gr, New Rectangle(0, 0, 16, 16), ButtonState.Flat)
            End Using
            Return Bmp
        End Function

        ''' <summary>多くの子コントロールを変える間、配置と描画を止める</summary>
        Public Sub BeginCtrlUpdate(ByVal CtrlVal As Control)
            If CtrlVal Is Nothing Then Exit Sub
            ' SuspendLayout calls nest, so each Begin call must be paired with an End call or
            ' layout stays suspended.
            CtrlVal.SuspendLayout()
        End Sub

        Public Sub BeginFormUpdate(ByVal FrmVal As Form)
            BeginCtrlUpdate(FrmVal)
        End Sub

        Public Sub EndFormUpdate(ByVal FrmVal As Form)
            EndCtrlUpdate(FrmVal)
        End Sub

        ''' <summary>BeginCtrlUpdate を終え、描き直す</summary>
        Public Sub EndCtrlUpdate(ByVal CtrlVal As Control)
            If CtrlVal Is Nothing Then Exit Sub
            ' ResumeLayout(True) runs the pending layout at once. Invalidate(True) repaints the
            ' child controls as well.
            CtrlVal.ResumeLayout(True)
            CtrlVal.Invalidate(True)
        End Sub

    End Class

    ''' <summary>フォームの表示位置</summary>
    Public Class NSD_WindowsStartPosition
        Implements IDisposable

        Public Enum NSD_FORM_START_POSITION
            POSITION_CENTER = 0     '画面の中央
        End Enum

        Public Sub SetPosition(ByVal FrmVal As Form, ByVal IntVal_Position As NSD_FORM_START_POSITION)
            If FrmVal Is Nothing Then Exit Sub
            ' The working area of the screen that shows the form, which leaves out the taskbar.
            Dim Area As Rectangle = Screen.FromControl(FrmVal).WorkingArea
            Select Case IntVal_Position
                Case NSD_FORM_START_POSITION.POSITION_CENTER
                    ' Manual makes the form use the Location set below when it is shown.
                    FrmVal.StartPosition = FormStartPosition.Manual
                    ' Math.Max keeps a form larger than the working area at its top-left corner
                    ' instead of a negative offset. In a 1920-wide area, an 800-wide form gets
                    ' Left + 560.
                    FrmVal.Location = New Point(Area.Left + Math.Max(0, (Area.Width - FrmVal.Width) \ 2),
                                                Area.Top + Math.Max(0, (Area.Height - FrmVal.Height) \ 2))
            End Select
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
