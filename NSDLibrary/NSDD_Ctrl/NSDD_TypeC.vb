Namespace NSDD_Ctrl

    ' The form sets these controls up in InitControl_TypeC, which no file holds; they take the
    ' boxes of the TypeE controls (header 3 to 17, footer 6 and 18 to 32, a line of one box per
    ' field of the slip line).

    ''' <summary>ヘッダー of the TypeC slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Head_TypeC
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Ctrl_Day = 5
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False, 3, 4, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17)
        End Sub
    End Class

    ''' <summary>明細（1行） of the TypeC slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Meisai_TypeC
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            NSDCtrlIndex_Search_Btn = 2
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), True, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18)
        End Sub
    End Class

    ''' <summary>フッター of the TypeC slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Footer_TypeC
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Ctrl_Day = 6
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32)
        End Sub
    End Class

End Namespace
