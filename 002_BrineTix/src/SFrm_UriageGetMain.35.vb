' Pauses or resumes update work on the detail panel and footer group box of whichever slip mode
' the form is currently showing. SetPanelLayOut reads that mode from the form's Cls_NowDenpyouKind
' field and, for each of nine modes, hands the matching P_Meisai_ panel and GB_Footer_ box to
' BeginCtrlUpdate when the flag is True or to EndCtrlUpdate when it is False. A True call should
' be matched by a False call while the mode stays unchanged, because each call picks its controls
' from the mode in effect at that moment. A mode switch between the two calls would send
' EndCtrlUpdate to a different pair and leave the first pair without one.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------------------------------------------
    '   Member   : SetPanelLayOut
    '   Function : パネルのレイアウト系を更新を一時停止
    '-----------------------------------------------------------------------------------------------------------------------
    '   Argument : ref NSD_DenpyouKindInfo  NOパネルを演算するクラス
    '            : ByVal BlnVal_SuspendLayout（一時停止 or 解除）
    '   Return   : (void)
    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub SetPanelLayOut(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                               ByVal BlnVal_SuspendLayout As Boolean)

        ' Declared before the Try so the Finally block can still reach it even if construction
        ' throws.
        Dim ClsCtrlInfo As NSDClass.NSD_ControlInfo = Nothing
        Try
            ClsCtrlInfo = New NSDClass.NSD_ControlInfo

            ' Selects on the form field rather than on an argument. A kind matching none of the
            ' nine cases falls through with no call made, so the method simply returns.
            Select Case Cls_NowDenpyouKind.Int_Kind

                '百貨店_01（旧:日本橋）伝票モード
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                    ' The panel is handled before the footer in both branches. Every mode below
                    ' repeats this same pattern with its own pair of controls.
                    If BlnVal_SuspendLayout = True Then

                        ClsCtrlInfo.BeginCtrlUpdate(P_Meisai_Hyakaten01)
                        ClsCtrlInfo.BeginCtrlUpdate(GB_Footer_Hyakaten01)

                    Else

                        ClsCtrlInfo.EndCtrlUpdate(P_Meisai_Hyakaten01)
                        ClsCtrlInfo.EndCtrlUpdate(GB_Footer_Hyakaten01)

                    End If

                    '百貨店_02（旧:大阪）伝票モード
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02

                    If BlnVal_SuspendLayout = True Then
                        ClsCtrlInfo.BeginCtrlUpdate(P_Meisai_Hyakaten02)
                        ClsCtrlInfo.BeginCtrlUpdate(GB_Footer_Hyakaten02)

                    Else
                        ClsCtrlInfo.EndCtrlUpdate(P_Meisai_Hyakaten02)
                        ClsCtrlInfo.EndCtrlUpdate(GB_Footer_Hyakaten02)
                    End If

                    '家具伝票モード
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                    If BlnVal_SuspendLayout = True Then

                        ClsCtrlInfo.BeginCtrlUpdate(P_Meisai_Kagu)
                        ClsCtrlInfo.BeginCtrlUpdate(GB_Footer_Kagu)

                    Else

                        ClsCtrlInfo.EndCtrlUpdate(P_Meisai_Kagu)
                        ClsCtrlInfo.EndCtrlUpdate(GB_Footer_Kagu)

                    End If
                    ' Sits outside the If, so it runs on both the True and the False call. It
                    ' scrolls the Kagu panel until element 0 of Cls_InputMeisai_Kagu is visible.
                    ' No other mode scrolls. If that array is Nothing or empty, this line throws
                    ' and the Catch absorbs the error.
                    P_Meisai_Kagu.ScrollControlIntoView(Cls_InputMeisai_Kagu(0))

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi

                    If BlnVal_SuspendLayout = True Then

                        ClsCtrlInfo.BeginCtrlUpdate(P_Meisai_Kashi)
                        ClsCtrlInfo.BeginCtrlUpdate(GB_Footer_Kashi)

                    Else

                        ClsCtrlInfo.EndCtrlUpdate(P_Meisai_Kashi)
                        ClsCtrlInfo.EndCtrlUpdate(GB_Footer_Kashi)

                    End If

                    '行彩伝票モード
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai

                    If BlnVal_SuspendLayout = True Then

                        ClsCtrlInfo.BeginCtrlUpdate(P_Meisai_Gyousai)
                        ClsCtrlInfo.BeginCtrlUpdate(GB_Footer_Gyousai)

                    Else

                        ClsCtrlInfo.EndCtrlUpdate(P_Meisai_Gyousai)
                        ClsCtrlInfo.EndCtrlUpdate(GB_Footer_Gyousai)

                    End If

                    'C型伝票モード
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C

                    If BlnVal_SuspendLayout = True Then

                        ClsCtrlInfo.BeginCtrlUpdate(P_Meisai_TypeC)
                        ClsCtrlInfo.BeginCtrlUpdate(GB_Footer_TypeC)

                    Else

                        ClsCtrlInfo.EndCtrlUpdate(P_Meisai_TypeC)
                        ClsCtrlInfo.EndCtrlUpdate(GB_Footer_TypeC)

                    End If

                    'E型伝票モード
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E

                    If BlnVal_SuspendLayout = True Then

                        ClsCtrlInfo.BeginCtrlUpdate(P_Meisai_TypeE)
                        ClsCtrlInfo.BeginCtrlUpdate(GB_Footer_TypeE)

                    Else

                        ClsCtrlInfo.EndCtrlUpdate(P_Meisai_TypeE)
                        ClsCtrlInfo.EndCtrlUpdate(GB_Footer_TypeE)

                    End If

                    'スポーツ伝票モード
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports

                    If BlnVal_SuspendLayout = True Then

                        ClsCtrlInfo.BeginCtrlUpdate(P_Meisai_Sport)
                        ClsCtrlInfo.BeginCtrlUpdate(GB_Footer_Sport)

                    Else

                        ClsCtrlInfo.EndCtrlUpdate(P_Meisai_Sport)
                        ClsCtrlInfo.EndCtrlUpdate(GB_Footer_Sport)

                    End If

                    'ﾀｰﾝｱﾗｳﾝﾄﾞ伝票モード
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                    If BlnVal_SuspendLayout = True Then

                        ClsCtrlInfo.BeginCtrlUpdate(P_Meisai_Turnaround)
                        ClsCtrlInfo.BeginCtrlUpdate(GB_Footer_Turnaround)

                    Else

                        ClsCtrlInfo.EndCtrlUpdate(P_Meisai_Turnaround)
                        ClsCtrlInfo.EndCtrlUpdate(GB_Footer_Turnaround)

                    End If

            End Select


        Catch ex As Exception
        Finally
            ' Any exception raised above is caught and dropped. An error partway through, for
            ' example after the panel call but before the footer call, therefore leaves the two
            ' controls in different states without the caller being told. Clearing the local only
            ' releases this method's own reference.
            If ClsCtrlInfo Is Nothing = False Then
                ClsCtrlInfo = Nothing
            End If
        End Try
    End Sub

End Class
