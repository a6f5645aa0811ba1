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
        mDebug = 2              'どちらにも写さない（印刷時の呼出し）
    End Enum

    ''' <summary>貸出伝票ヘッダーの取引先コード欄のテキストボックス番号（テーブルの項目番号）</summary>
    Public Enum NSD_PG_TextBoxStyle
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
            Return StrVal.Split(New String() {StrVal_Separator}, StringSplitOptions.None)
        End Function

        ''' <summary>最初の区切り文字列より前を返す（無ければそのまま）</summary>
        Public Function NSDCutString(ByVal StrVal As String, ByVal StrVal_Separator As String) As String
            If StrVal Is Nothing OrElse String.IsNullOrEmpty(StrVal_Separator) Then Return StrVal
            Dim IntPos As Integer = StrVal.IndexOf(StrVal_Separator, StringComparison.Ordinal)
            Return If(IntPos < 0, StrVal, StrVal.Substring(0, IntPos))
        End Function

        ''' <summary>前後の半角・全角の空白を除く</summary>
        Public Function NSDTrim(ByVal StrVal As String) As String
            If StrVal Is Nothing Then Return Nothing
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
            If TypeOf ObjVal Is Boolean Then Return CBool(ObjVal)
            Dim StrVal As String = ObjVal.ToString.Trim.ToUpperInvariant
            Select Case StrVal
                Case "TRUE", "ON", "YES", "Y", "○", "◯", "〇"
                    Return True
            End Select
            Dim DblVal As Double
            Return Double.TryParse(StrVal, DblVal) AndAlso DblVal <> 0
        End Function

    End Class

    Namespace NSDMacro

        ''' <summary>マクロの変数（名前と値）</summary>
        Public Class NSDVariableInfo
            Public StrCls_Name As String
            Public ObjCls_Value As Object
        End Class

    End Namespace

    ''' <summary>コンボボックスの項目：表示文字と値</summary>
    Public Class NSD_CommonItemDataInfo
        Private StrCls_Text As String

        Public Property Data As Object

        Public Sub New(ByVal StrVal_Text As String, ByVal ObjVal_Data As Object)
            StrCls_Text = StrVal_Text
            Data = ObjVal_Data
        End Sub

        Public Overrides Function ToString() As String
            Return StrCls_Text
        End Function
    End Class

    ''' <summary>NSD_CommonItemDataInfo を持つコンボボックスの値の読み書き</summary>
    Public Class NSD_CommonItemData
        Implements IDisposable

        ''' <summary>選ばれている項目の値（未選択は Nothing）</summary>
        Public Function GetDataValue(ByVal CmbVal As ComboBox) As Object
            Dim ClsItem As NSD_CommonItemDataInfo = TryCast(CmbVal.SelectedItem, NSD_CommonItemDataInfo)
            Return If(ClsItem Is Nothing, Nothing, ClsItem.Data)
        End Function

        ''' <summary>値が等しい項目を選ぶ。無ければ False（選択は変えない）</summary>
        Public Function SelectDataValue(ByVal CmbVal As ComboBox, ByVal ObjVal_Data As Object) As Boolean
            For IntLoop As Integer = 0 To CmbVal.Items.Count - 1
                Dim ClsItem As NSD_CommonItemDataInfo = TryCast(CmbVal.Items(IntLoop), NSD_CommonItemDataInfo)
                If ClsItem IsNot Nothing AndAlso Object.Equals(CLng(ClsItem.Data), CLng(ObjVal_Data)) Then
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
        Public Int_SelectedIndex As Integer = -1
        Public Int_BeforeSelectedIndex As Integer = -1

        Public Sub Dispose() Implements IDisposable.Dispose
            Cls_Cmb = Nothing
            Cls_BColorChangeCtrl = Nothing
        End Sub

    End Class

    ''' <summary>コントロールの描画の補助</summary>
    Public Class NSD_ControlInfo

        ''' <summary>「…」ボタンに貼るドロップダウンの矢印の画像</summary>
        Public Function GetDropDownComboButtonImage() As Image
            Dim Bmp As New Bitmap(16, 16)
            Using Gr As Graphics = Graphics.FromImage(Bmp)
                ControlPaint.DrawComboButton(Gr, New Rectangle(0, 0, 16, 16), ButtonState.Flat)
            End Using
            Return Bmp
        End Function

        ''' <summary>多くの子コントロールを変える間、配置と描画を止める</summary>
        Public Sub BeginCtrlUpdate(ByVal CtrlVal As Control)
            If CtrlVal Is Nothing Then Exit Sub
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
            Dim Area As Rectangle = Screen.FromControl(FrmVal).WorkingArea
            Select Case IntVal_Position
                Case NSD_FORM_START_POSITION.POSITION_CENTER
                    FrmVal.StartPosition = FormStartPosition.Manual
                    FrmVal.Location = New Point(Area.Left + Math.Max(0, (Area.Width - FrmVal.Width) \ 2),
                                                Area.Top + Math.Max(0, (Area.Height - FrmVal.Height) \ 2))
            End Select
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
