''' <summary>伝票の印刷レイアウト（項目の位置と文字の大きさ）と、印刷する1枚分の値</summary>
Public Class CYRIBEXPrinterPrintInfo

    ''' <summary>伝票ヘッダー区分（NSD_DENPYOU_HEADER_KIND の順）毎の行クラス名の中ほど</summary>
    Private Shared ReadOnly StrCls_KindName() As String = {Nothing, "Hyakaten01", "Hyakaten02", "Kagu", "Kashi", "Gyousai", "TypeC", "TypeE", "Sports", "Turnaround"}
    ''' <summary>伝票ヘッダー区分の行クラス名の中ほど（売上伝票でない区分は Nothing）</summary>
    Friend Shared Function GetKindName(ByVal IntVal_HeaderKind As Integer) As String
        ' Zero, negatives and numbers past the table give Nothing. For example, 8 gives "Sports",
        ' which CreateStdLayout turns into NSDTbl_Uriage_Header_Sports_Info.
        If IntVal_HeaderKind <= 0 OrElse IntVal_HeaderKind >= StrCls_KindName.Length Then Return Nothing
        Return StrCls_KindName(IntVal_HeaderKind)
    End Function

    ''' <summary>標準レイアウトに載せない管理用の項目</summary>
    Private Shared ReadOnly StrCls_NotPrintField() As String = {"Date_DataInputLastDay", "Str_Memo", "Str_DenpyouMeisaiID", "Str_CustomerLinkNo", "Str_Customer_LinkNo2",
                                                                "Str_DenpyouPrint", "Str_DAtamagaki_LinkNo", "Str_DenpyouAtamagakiID", "Str_Goods_LinkNo"}

    ''' <summary>印刷する1項目（位置は用紙の印字範囲の左上からの mm）</summary>
    Public Class CYRIBEX_P_ItemInfo
        Public Str_FieldName As String
        Public Str_Title As String
        ''' <summary>明細の項目（行毎に Sng_MeisaiPitch ずつ下へ）</summary>
        Public Bln_Meisai As Boolean
        Public Bln_Print As Boolean = True
        Public Sng_X As Single
        Public Sng_Y As Single
        Public Sng_FontSize As Single = 9
        ''' <summary>印刷する値（ヘッダー項目は1つ、明細項目は行毎）</summary>
        <Xml.Serialization.XmlIgnore> Public StrCls_Value() As String
        ''' <summary>明細の行毎に取消線を引くか</summary>
        <Xml.Serialization.XmlIgnore> Public BlnCls_Strike() As Boolean

        ''' <summary>
        ''' After this copy, the value and strike arrays are shared with the original. SetData
        ''' always puts in new arrays, so filling a clone does not touch the original's values.
        ''' </summary>
        Public Function Clone() As CYRIBEX_P_ItemInfo
            Return DirectCast(MemberwiseClone(), CYRIBEX_P_ItemInfo)
        End Function
    End Class

    ''' <summary>伝票1種類・1パターンの印刷レイアウト</summary>
    Public Class CYRIBEX_P_LayoutInfo
        Implements ICloneable

        Public Str_Name As String
        ''' <summary>用紙全体のずれ（mm）</summary>
        Public Sng_OffsetX As Single
        Public Sng_OffsetY As Single
        ''' <summary>明細の行の間隔（mm）</summary>
        Public Sng_MeisaiPitch As Single = 6
        ''' <summary>
        ''' Starts as an empty array, so Clone and the loops in SetData and DrawPage run on a layout
        ''' with no items.
        ''' </summary>
        Public Cls_Item() As CYRIBEX_P_ItemInfo = New CYRIBEX_P_ItemInfo() {}
        ''' <summary>再発行の印を付ける</summary>
        <Xml.Serialization.XmlIgnore> Public Bln_Reprint As Boolean
        ''' <summary>取消線の種類（NSDDenpyouPrint.CYRIBEX_Strikethrough_LineStyle）</summary>
        <Xml.Serialization.XmlIgnore> Public Int_StrikeLineStyle As NSDDenpyouPrint.CYRIBEX_Strikethrough_LineStyle

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim ClsRet As CYRIBEX_P_LayoutInfo = DirectCast(MemberwiseClone(), CYRIBEX_P_LayoutInfo)
            ' Items are cloned one by one, so editing a copy's items leaves the source layout as
            ' it was.
            ClsRet.Cls_Item = Array.ConvertAll(Cls_Item, Function(it) it.Clone)
            Return ClsRet
        End Function

        ''' <summary>
        ''' 標準のレイアウト: 上に伝票名、その下にヘッダーの項目を2列に、その下に明細の表（IntVal_MeisaiCount 行）。
        ''' 項目は伝票ヘッダー区分の行クラスの文字列・日付の項目。
        ''' </summary>
        Public Shared Function CreateStdLayout(ByVal IntVal_HeaderKind As Integer, ByVal StrVal_Name As String, ByVal IntVal_MeisaiCount As Integer) As CYRIBEX_P_LayoutInfo
            Dim ClsRet As New CYRIBEX_P_LayoutInfo With {.Str_Name = StrVal_Name}
            Dim ClsItems As New List(Of CYRIBEX_P_ItemInfo)
            Dim StrKind As String = GetKindName(IntVal_HeaderKind)
            ' An unknown kind gives a layout with only the name and no items.
            If StrKind Is Nothing Then Return ClsRet
            ' GetNestedType gives Nothing when no such public nested class exists. PrintFields
            ' then returns no fields, so that part stays empty.
            Dim ClsHeader As Type = GetType(NSDSystemTable).GetNestedType("NSDTbl_Uriage_Header_" & StrKind & "_Info")
            Dim ClsMeisai As Type = GetType(NSDSystemTable).GetNestedType("NSDTbl_Uriage_Meisai_" & StrKind & "_Info")
            Dim IntNo As Integer = 0
            For Each ClsField As Reflection.FieldInfo In PrintFields(ClsHeader)
                ' Header items alternate between two columns 95 mm apart, 6 mm per row: items 0 to
                ' 3 sit at (0,12), (95,12), (0,18) and (95,18).
                ClsItems.Add(New CYRIBEX_P_ItemInfo With {.Str_FieldName = ClsField.Name, .Str_Title = FieldTitle(ClsField.Name), .Sng_X = 95 * (IntNo Mod 2), .Sng_Y = 12 + 6 * (IntNo \ 2)})
                IntNo += 1
            Next
            ' The table starts 12 mm below the last header row. For example, 5 header items fill
            ' rows at 12, 18 and 24, and 12 + 6 * 3 + 6 gives 36.
            Dim SngTop As Single = 12 + 6 * ((IntNo + 1) \ 2) + 6
            Dim SngX As Single = 0
            For Each ClsField As Reflection.FieldInfo In PrintFields(ClsMeisai)
                ClsItems.Add(New CYRIBEX_P_ItemInfo With {.Str_FieldName = ClsField.Name, .Str_Title = FieldTitle(ClsField.Name), .Bln_Meisai = True, .Sng_X = SngX, .Sng_Y = SngTop, .Sng_FontSize = 8})
                SngX += 20
                ' Columns step 20 mm, so a band holds 8 of them (0 to 140), and the ninth wraps to
                ' a new band. That band sits below the one above by its title plus all its rows: 4
                ' + 10 * 6 = 64 mm for 10 rows at the default pitch. The pitch is read now, so a
                ' later Sng_MeisaiPitch change does not move the bands.
                If SngX > 140 Then
                    SngX = 0
                    SngTop += 4 + IntVal_MeisaiCount * ClsRet.Sng_MeisaiPitch
                End If
            Next
            ClsRet.Cls_Item = ClsItems.ToArray
            Return ClsRet
        End Function

        Private Shared Function PrintFields(ByVal ClsVal_Type As Type) As IEnumerable(Of Reflection.FieldInfo)
            If ClsVal_Type Is Nothing Then Return New Reflection.FieldInfo() {}
            ' Only public String and Date fields not listed in StrCls_NotPrintField are taken. The
            ' stable OrderBy puts base class fields before the type's own, keeping the GetFields
            ' order within each group.
            Return ClsVal_Type.GetFields().Where(Function(f) (f.FieldType Is GetType(String) OrElse f.FieldType Is GetType(Date)) AndAlso Array.IndexOf(StrCls_NotPrintField, f.Name) < 0) _
                                         .OrderBy(Function(f) If(f.DeclaringType Is ClsVal_Type, 1, 0))
        End Function

        Private Shared Function FieldTitle(ByVal StrVal_Field As String) As String
            ' A caption from GetFieldCaption wins. When it gives Nothing, the text after the first
            ' underscore is used, so Str_GoodsName becomes GoodsName, and a name with no
            ' underscore stays whole.
            Return If(NSDSystemTableWrite.GetFieldCaption(StrVal_Field), StrVal_Field.Substring(StrVal_Field.IndexOf("_"c) + 1))
        End Function

        ''' <summary>
        ''' ヘッダーと明細の行クラスの値を項目の名前で写す（日付は yyyy/MM/dd、未設定の日付は空）。
        ''' 明細の行の値の数は ObjVal_Meisai の数。
        ''' </summary>
        Public Sub SetData(ByVal ObjVal_Header As Object, ByVal ObjVal_Meisai As IList)
            For Each ClsItem As CYRIBEX_P_ItemInfo In Cls_Item
                If ClsItem.Bln_Meisai Then
                    ' With no line list the count is 0, and ReDim to -1 gives empty arrays, so the
                    ' item prints its title only.
                    Dim IntCount As Integer = If(ObjVal_Meisai Is Nothing, 0, ObjVal_Meisai.Count)
                    ReDim ClsItem.StrCls_Value(IntCount - 1)
                    ' Strike flags are remade all False on every call, so marks set before SetData
                    ' are lost.
                    ReDim ClsItem.BlnCls_Strike(IntCount - 1)
                    For IntRow As Integer = 0 To IntCount - 1
                        ClsItem.StrCls_Value(IntRow) = FieldText(ObjVal_Meisai(IntRow), ClsItem.Str_FieldName)
                    Next
                Else
                    ' Header items always hold exactly one value, which DrawPage reads at index 0.
                    ClsItem.StrCls_Value = New String() {FieldText(ObjVal_Header, ClsItem.Str_FieldName)}
                End If
            Next
        End Sub

        Private Shared Function FieldText(ByVal ObjVal As Object, ByVal StrVal_Field As String) As String
            If ObjVal Is Nothing OrElse StrVal_Field Is Nothing Then Return ""
            Dim ClsField As Reflection.FieldInfo = ObjVal.GetType.GetField(StrVal_Field)
            ' A field the row class lacks prints blank instead of failing, so a layout made for
            ' one slip kind can still run on another.
            If ClsField Is Nothing Then Return ""
            Dim ObjValue As Object = ClsField.GetValue(ObjVal)
            If TypeOf ObjValue Is Date Then
                ' Date.MinValue counts as unset and prints blank. In the format string, "/" is the
                ' current culture's date separator.
                Return If(CDate(ObjValue) = Date.MinValue, "", CDate(ObjValue).ToString("yyyy/MM/dd"))
            End If
            Return If(ObjValue Is Nothing, "", ObjValue.ToString)
        End Function

        ''' <summary>1枚を描く（Graphics は 1/100 インチ単位、ClsVal_Area は印字範囲）</summary>
        Public Sub DrawPage(ByVal ClsVal_Graphics As Graphics, ByVal ClsVal_Area As Rectangle)
            ' Converts millimetres to hundredths of an inch: 1 mm is about 3.94 units, so an item
            ' at 95 mm sits about 374 units right of the left edge.
            Const SngMm As Single = 100 / 25.4F
            Dim SngLeft As Single = ClsVal_Area.Left + Sng_OffsetX * SngMm
            Dim SngTop As Single = ClsVal_Area.Top + Sng_OffsetY * SngMm
            Using ClsTitleFont As New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold)
                ClsVal_Graphics.DrawString(Str_Name & If(Bln_Reprint, "（再発行）", ""), ClsTitleFont, Brushes.Black, SngLeft, SngTop)
            End Using
            For Each ClsItem As CYRIBEX_P_ItemInfo In Cls_Item
                If Not ClsItem.Bln_Print Then Continue For
                ' Fonts are made and disposed per item. Titles use three quarters of the item
                ' size, for example 6.75 for a 9 point item.
                Using ClsFont As New Font(FontFamily.GenericSansSerif, ClsItem.Sng_FontSize), ClsSmall As New Font(FontFamily.GenericSansSerif, ClsItem.Sng_FontSize * 0.75F)
                    Dim SngX As Single = SngLeft + ClsItem.Sng_X * SngMm
                    Dim SngY As Single = SngTop + ClsItem.Sng_Y * SngMm
                    If ClsItem.Bln_Meisai Then
                        ClsVal_Graphics.DrawString(ClsItem.Str_Title, ClsSmall, Brushes.DimGray, SngX, SngY)
                        ' The title is drawn even when SetData has not run. Continue For leaves
                        ' the Using block, which still disposes the fonts.
                        If ClsItem.StrCls_Value Is Nothing Then Continue For
                        For IntRow As Integer = 0 To ClsItem.StrCls_Value.Length - 1
                            ' Rows start 4 mm under the title and step by Sng_MeisaiPitch,
                            ' matching the 4 mm CreateStdLayout leaves per band. For example, row
                            ' 2 at a 6 mm pitch is 16 mm below the title.
                            Dim SngRowY As Single = SngY + (4 + IntRow * Sng_MeisaiPitch) * SngMm
                            ' BlnCls_Strike must be at least as long as StrCls_Value; SetData
                            ' sizes both to the row count.
                            DrawValue(ClsVal_Graphics, ClsItem.StrCls_Value(IntRow), ClsFont, SngX, SngRowY, ClsItem.BlnCls_Strike(IntRow))
                        Next
                    Else
                        ClsVal_Graphics.DrawString(ClsItem.Str_Title, ClsSmall, Brushes.DimGray, SngX, SngY)
                        ' The value starts after the title plus one space's width in the small
                        ' font.
                        Dim SngTitle As Single = ClsVal_Graphics.MeasureString(ClsItem.Str_Title & " ", ClsSmall).Width
                        If ClsItem.StrCls_Value IsNot Nothing Then DrawValue(ClsVal_Graphics, ClsItem.StrCls_Value(0), ClsFont, SngX + SngTitle, SngY, False)
                    End If
                End Using
            Next
        End Sub

        Private Sub DrawValue(ByVal ClsVal_Graphics As Graphics, ByVal StrVal As String, ByVal ClsVal_Font As Font, ByVal SngX As Single, ByVal SngY As Single, ByVal BlnVal_Strike As Boolean)
            ' Empty values draw nothing, not even a strike line.
            If String.IsNullOrEmpty(StrVal) Then Exit Sub
            ' Styles from Char_Equal upward replace every character at the same length. Char_Equal
            ' writes "=" and any higher style writes "*", so "1200" prints as "====" or "****".
            If BlnVal_Strike AndAlso Int_StrikeLineStyle >= NSDDenpyouPrint.CYRIBEX_Strikethrough_LineStyle.Char_Equal Then
                '文字で重ね書き
                StrVal = New String(If(Int_StrikeLineStyle = NSDDenpyouPrint.CYRIBEX_Strikethrough_LineStyle.Char_Equal, "="c, "*"c), StrVal.Length)
            End If
            ClsVal_Graphics.DrawString(StrVal, ClsVal_Font, Brushes.Black, SngX, SngY)
            If BlnVal_Strike AndAlso Int_StrikeLineStyle < NSDDenpyouPrint.CYRIBEX_Strikethrough_LineStyle.Char_Equal Then
                Dim ClsSize As SizeF = ClsVal_Graphics.MeasureString(StrVal, ClsVal_Font)
                Dim SngMid As Single = SngY + ClsSize.Height / 2
                ' Styles below Char_Equal draw lines over the measured text. Line_Single draws one
                ' at mid height; any other draws two, 2 units (0.02 inch) above and below the
                ' middle.
                If Int_StrikeLineStyle = NSDDenpyouPrint.CYRIBEX_Strikethrough_LineStyle.Line_Single Then
                    ClsVal_Graphics.DrawLine(Pens.Black, SngX, SngMid, SngX + ClsSize.Width, SngMid)
                Else
                    ClsVal_Graphics.DrawLine(Pens.Black, SngX, SngMid - 2, SngX + ClsSize.Width, SngMid - 2)
                    ClsVal_Graphics.DrawLine(Pens.Black, SngX, SngMid + 2, SngX + ClsSize.Width, SngMid + 2)
                End If
            End If
        End Sub

    End Class

End Class
