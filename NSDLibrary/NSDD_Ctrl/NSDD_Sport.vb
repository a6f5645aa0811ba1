Namespace NSDD_Ctrl

    ' The form sets the Sport slip up in InitControl_Sports, which no file holds; its header and
    ' footer take the boxes of the TypeE ones (header 3 to 17, footer 6 and 18 to 32).

    ''' <summary>ヘッダー of the Sport slip.</summary>
    Public Class NSDD_Head_Sport
        Inherits NSDD_Head_TypeE
    End Class

    ''' <summary>明細（1行） of the Sport slip, with the boxes of a TypeE line (0 to 19).</summary>
    Public Class NSDD_Meisai_Sport
        Inherits NSDD_Meisai_TypeE
    End Class

    ''' <summary>フッター of the Sport slip.</summary>
    Public Class NSDD_Footer_Sport
        Inherits NSDD_Footer_TypeE
    End Class

End Namespace
