Namespace NSDCtrl

    ''' <summary>The input wrapper of one RadioButton (focus colours, border, status text).</summary>
    Public Class NSDRadioButton
        Inherits NSDCtrlBase

        Private Rdo_Main As RadioButton

        ''' <summary>フォーカス中にステータスバーへ出す説明</summary>
        Public Property CustomMsg As String
        ''' <summary>ラジオボタンの文字色</summary>
        Public Property RadioButtonForColor As Color
            Get
                Return If(Rdo_Main Is Nothing, Color.Empty, Rdo_Main.ForeColor)
            End Get
            Set(value As Color)
                ' Color.Empty is ignored, so the button keeps its colour.
                If Rdo_Main IsNot Nothing AndAlso value <> Color.Empty Then Rdo_Main.ForeColor = value
            End Set
        End Property

        Public Property SetRadioButton As RadioButton
            Get
                Return Rdo_Main
            End Get
            Set(value As RadioButton)
                ' No handlers of its own are needed; MainControl hooks the focus and paint
                ' handlers.
                Rdo_Main = value
                MainControl = value
            End Set
        End Property

        Protected Overrides ReadOnly Property StatusMessage As String
            Get
                ' The status text is only CustomMsg, or Nothing when it is unset.
                Return CustomMsg
            End Get
        End Property

        Public Overrides Sub Dispose()
            ' The setter runs first, so MainControl detaches the base handlers before the base
            ' clears its state.
            SetRadioButton = Nothing
            MyBase.Dispose()
        End Sub

    End Class

End Namespace
