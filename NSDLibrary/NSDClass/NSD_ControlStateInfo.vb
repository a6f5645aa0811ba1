Namespace NSDClass

    ''' <summary>
    ''' Scales a form to the display size chosen in the settings (normal, middle, large):
    ''' GetInitState records every control's bounds and font, SetStateStyle applies the rate of
    ''' the style to them. Controls of a UsePeculiarType type are moved and sized, but their font
    ''' and their children are left alone.
    ''' </summary>
    Public Class NSD_ControlStateInfo
        Implements IDisposable

        Public Enum NSD_CONTROL_STATE_STYLE
            STATE_NORMAL = 0
            STATE_MIDDLE = 1
            STATE_LARGE = 2
        End Enum

        Private Class InitState
            Public Cls_Ctrl As Control
            Public Cls_Bounds As Rectangle
            Public Sng_FontSize As Single
            Public Bln_Peculiar As Boolean
        End Class

        Private Cls_Form As Form
        Private Cls_FormClientSize As Size
        Private Cls_StateList As New List(Of InitState)

        ''' <summary>文字の大きさを変えないコントロールの型</summary>
        Public Property UsePeculiarType As Type()

        ''' <summary>表示サイズの倍率</summary>
        Public Function GetStateRate(ByVal IntVal_Style As NSD_CONTROL_STATE_STYLE) As Single
            Select Case IntVal_Style
                Case NSD_CONTROL_STATE_STYLE.STATE_MIDDLE
                    Return 1.25F
                Case NSD_CONTROL_STATE_STYLE.STATE_LARGE
                    Return 1.5F
            End Select
            Return 1.0F
        End Function

        ''' <summary>フォームと全コントロールの今の位置・大きさ・文字サイズを覚える</summary>
        Public Sub GetInitState(ByVal FrmVal As Form)
            Cls_Form = FrmVal
            Cls_FormClientSize = FrmVal.ClientSize
            Cls_StateList.Clear()
            AddState(FrmVal)
        End Sub

        Private Sub AddState(ByVal CtrlVal_Parent As Control)
            For Each Ctrl As Control In CtrlVal_Parent.Controls
                Dim Peculiar As Boolean = UsePeculiarType IsNot Nothing AndAlso Array.Exists(UsePeculiarType, Function(t) t.IsInstanceOfType(Ctrl))
                Cls_StateList.Add(New InitState With {.Cls_Ctrl = Ctrl, .Cls_Bounds = Ctrl.Bounds, .Sng_FontSize = Ctrl.Font.Size, .Bln_Peculiar = Peculiar})
                If Not Peculiar Then AddState(Ctrl)
            Next
        End Sub

        ''' <summary>GetInitState で覚えた状態に、表示サイズの倍率を掛ける</summary>
        Public Sub SetStateStyle(ByVal IntVal_Style As NSD_CONTROL_STATE_STYLE)
            If Cls_Form Is Nothing Then Exit Sub
            Dim Rate As Single = GetStateRate(IntVal_Style)
            Cls_Form.SuspendLayout()
            ' The form first, so that anchored controls do not move again after being placed.
            Cls_Form.ClientSize = New Size(CInt(Cls_FormClientSize.Width * Rate), CInt(Cls_FormClientSize.Height * Rate))
            For Each State As InitState In Cls_StateList
                With State
                    If Not .Bln_Peculiar AndAlso Math.Abs(.Cls_Ctrl.Font.Size - .Sng_FontSize * Rate) > 0.01 Then
                        .Cls_Ctrl.Font = New Font(.Cls_Ctrl.Font.FontFamily, .Sng_FontSize * Rate, .Cls_Ctrl.Font.Style)
                    End If
                    .Cls_Ctrl.Bounds = New Rectangle(CInt(.Cls_Bounds.X * Rate), CInt(.Cls_Bounds.Y * Rate),
                                                     CInt(.Cls_Bounds.Width * Rate), CInt(.Cls_Bounds.Height * Rate))
                End With
            Next
            Cls_Form.ResumeLayout(True)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Cls_StateList.Clear()
            Cls_Form = Nothing
        End Sub

    End Class

End Namespace
