Namespace Global.NSDOutPg

    ''' <summary>帳票出力の罫線タイプ（売上集計表の各セルの上下左右）</summary>
    Public Enum NSD_Out_BorderStyle

        ''' <summary>罫線なし</summary>
        Style_None = 0

        ''' <summary>実線</summary>
        Style_Line

        ''' <summary>点線（短い罫線）</summary>
        Style_HalfLine

    End Enum

End Namespace
