''' <summary>
''' 読込データ項目の区分（見出し・明細・フッター）ごとの背景色。項目の一覧（項目選択、条件設定、
''' 読込データ構造の設定）で同じ色を使う。
''' </summary>
Module Mdl_ItemColor
    ''' <summary>
    ''' Mutable public fields, so reassigning one recolours every list that reads it.
    ''' </summary>
    Public ClsPub_BackColor_Header As Color = Color.FromArgb(221, 235, 247)
    Public ClsPub_BackColor_Meisai As Color = Color.FromArgb(226, 239, 218)
    Public ClsPub_BackColor_Footer As Color = Color.FromArgb(252, 228, 214)
End Module
