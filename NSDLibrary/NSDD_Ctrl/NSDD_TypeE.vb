Namespace NSDD_Ctrl

    ''' <summary>ヘッダー of the TypeE slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Head_TypeE
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Ctrl_Day = 5
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False, 3, 4, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17)
        End Sub
    End Class

    ''' <summary>明細（1行） of the TypeE slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Meisai_TypeE
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            NSDCtrlIndex_Search_Btn = 2
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), True, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19)
        End Sub
    End Class

    ''' <summary>フッター of the TypeE slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Footer_TypeE
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Ctrl_Day = 6
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32)
        End Sub
    End Class

End Namespace
