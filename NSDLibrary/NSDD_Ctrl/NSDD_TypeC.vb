Namespace NSDD_Ctrl

    ' The form sets the TypeC slip up in InitControl_TypeC, which no file holds; its header and
    ' footer take the boxes of the TypeE ones (header 3 to 17, footer 6 and 18 to 32).

    ''' <summary>ヘッダー of the TypeC slip.</summary>
    Public Class NSDD_Head_TypeC
        Inherits NSDD_Head_TypeE
    End Class

    ''' <summary>明細（1行） of the TypeC slip: one box per field of its line (0 to 18).</summary>
    Public Class NSDD_Meisai_TypeC
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            NSDCtrlIndex_Search_Btn = 2
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), True, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18)
        End Sub
    End Class

    ''' <summary>フッター of the TypeC slip.</summary>
    Public Class NSDD_Footer_TypeC
        Inherits NSDD_Footer_TypeE
    End Class

End Namespace
