' Handles text box, check box and key events of SFrm_UriageGetMain for the current denpyou kind in
' Cls_NowDenpyouKind, whose index arrays tell each handler which boxes are sources and which are
' targets. When a box loses focus, TextBox_LostFocus_Sub_SetSeikyuDay does several steps in order.
' It scrolls that kind's detail panel, reads the footer day and the record ID, and sets the edit
' style through SetEditStyle. It then loads data with Cls_Saiken.GetLastNewData, passes it to
' DispSaikenInfo, and calls SetSday2, SetSday3 and SetSeikyuDay in that order. SetSeikyuDay relies
' on GetSeikyuSimeDayInfo, which reloads the customer into ClsPrv_CustomerCommonInfo and turns its
' closing-day settings into a billing date. Shared form state includes IntCls64_ReadDataID,
' Int64Prv_CustomerID and the edit lock flags. The key handlers write on Enter in the last box,
' move focus, and step through denpyou kinds with PageUp and PageDown.
Option Explicit On

Imports System.Data.SqlClient
Imports NSD_DenpyoDataInfo
Imports NSD_PG_Common
Imports NSD_PG_CtrlInfo
Imports NSDClass
Imports NSDCtrl
Imports NSD_PG_CheckInfo
Imports NSD_PG_GoodsOrCustomerCommon
Imports NSDD_Ctrl
Imports NSDSystemTable
Imports ClsSystemMain
Imports NSDSqlCommand
Imports NSDSort
Imports System.Runtime.InteropServices

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "コントロール宣言"
#End Region

#Region "固定クラス宣言"

#Region "エラー認識定数"
    '******************************************
    'チェック条件名          定数値
    '******************************************
    '画面入力チェック        CstIntCls_ConditionsCheck
    '******************************************
    '状態名                  定数値
    '******************************************
    '不実施                  CstIntCls_ConditionsNotRun
#End Region

#End Region

#Region "クラス宣言"

#End Region

#Region "変数宣言"

#End Region

#Region "宣言"

#End Region

#Region "請求残情報クラス"
#End Region

#Region "編集ロックフラグ"
#End Region

#Region "テキスト関連処理"

    ''' <summary>
    ''' テキストボックスのフォーカスアウト処理のサブルーチン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub TextBox_LostFocus_Sub_SetSeikyuDay(ByVal sender As System.Object)
        ' The outer Try also covers the billing-day check that follows the guarded block, so any
        ' exception anywhere in the handler is caught here and the handler simply returns.
        Try
            Dim ClsLoc_TextBox As NSDTextBox
            Dim Int64Loc_Saiken_DataID As Long
            Dim IntLoc_RemoveWord_Length As Integer
            Dim ObjLoc_Buf() As Object
            Dim TextLoc_CtrlTextBox As TextBox
            Dim StrLoc_NowText As String
            Dim StrLoc_RemovedText As String

            ' There is one footer variable per denpyou kind; only the one matching the current
            ' kind is assigned, and it is used just to read that footer's day text box.
            Dim Cls_Footer_Hyakaten01 As NSDD_Ctrl.NSDD_Footer_Hyakaten01
            Dim Cls_Footer_Hyakaten02 As NSDD_Ctrl.NSDD_Footer_Hyakaten02
            Dim Cls_Footer_Kagu As NSDD_Ctrl.NSDD_Footer_Kagu
            Dim Cls_Footer_Kashi As NSDD_Ctrl.NSDD_Footer_Kashi
            Dim Cls_Footer_Gyousai As NSDD_Ctrl.NSDD_Footer_Gyousai
            Dim Cls_Footer_TypeC As NSDD_Ctrl.NSDD_Footer_TypeC
            Dim Cls_Footer_TypeE As NSDD_Ctrl.NSDD_Footer_TypeE
            Dim Cls_Footer_Sport As NSDD_Ctrl.NSDD_Footer_Sport
            Dim Cls_Footer_Turnaround As NSDD_Ctrl.NSDD_Footer_Turnaround


            ' The cast assumes the handler is wired only to NSDTextBox controls; any other sender
            ' throws, and the outer Catch absorbs it.
            ClsLoc_TextBox = CType(sender, NSDTextBox)

            With ClsLoc_TextBox
                Try
                    ' SetCheckObject serves as a busy marker: a LostFocus that arrives while it
                    ' holds a value skips the whole block. SkipLostFocus lets other code switch
                    ' the check off for this box.
                    If .SetCheckObject Is Nothing AndAlso .SkipLostFocus = False Then
                        'いろいろチェック処理
                        .SetCheckObject = CstIntCls_ConditionsCheck

                        '処理変数の初期化
                        TextLoc_CtrlTextBox = ClsLoc_TextBox.SetTextBox
                        StrLoc_NowText = Nothing
                        If ClsLoc_TextBox.SetInputCheckObject IsNot Nothing Then
                            StrLoc_NowText = ClsLoc_TextBox.SetInputCheckObject.ToString()
                        End If
                        StrLoc_RemovedText = Nothing
                        IntLoc_RemoveWord_Length = 0
                        ' For each listed kind, the matching detail panel is scrolled so its first
                        ' row is visible, and the text of that kind's footer day box is captured.
                        ' The enum value Ctrl_Day sits in IntLoc_RemoveWord_Length only so it can
                        ' index Ctrl_Txt. For a kind not listed here, StrLoc_RemovedText stays
                        ' Nothing and is passed on as Nothing.
                        Select Case Cls_NowDenpyouKind.Int_Kind
                            Case NSD_DENPYOU_KIND.D_Hyakaten_01
                                Call P_Meisai_Hyakaten01.ScrollControlIntoView(Cls_InputMeisai_Hyakaten01(0))
                                Cls_Footer_Hyakaten01 = NsdD_Footer_Hyakaten011
                                IntLoc_RemoveWord_Length = CInt(NSDD_Ctrl.NSDD_Footer_Hyakaten01.NSDCtrlIndex.Ctrl_Day)
                                StrLoc_RemovedText = Cls_Footer_Hyakaten01.Ctrl_Txt(CType(IntLoc_RemoveWord_Length, NSDD_Ctrl.NSDD_Footer_Hyakaten01.NSDCtrlIndex)).Text
                            Case NSD_DENPYOU_KIND.D_Hyakaten_02
                                Call P_Meisai_Hyakaten02.ScrollControlIntoView(Cls_InputMeisai_Hyakaten02(0))
                                Cls_Footer_Hyakaten02 = NsdD_Footer_Hyakaten02
                                IntLoc_RemoveWord_Length = CInt(NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex.Ctrl_Day)
                                StrLoc_RemovedText = Cls_Footer_Hyakaten02.Ctrl_Txt(CType(IntLoc_RemoveWord_Length, NSDD_Ctrl.NSDD_Footer_Hyakaten02.NSDCtrlIndex)).Text
                            Case NSD_DENPYOU_KIND.D_Kagu
                                Call P_Meisai_Kagu.ScrollControlIntoView(Cls_InputMeisai_Kagu(0))
                                Cls_Footer_Kagu = NsdD_Footer_Kagu1
                                IntLoc_RemoveWord_Length = CInt(NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_Day)
                                StrLoc_RemovedText = Cls_Footer_Kagu.Ctrl_Txt(CType(IntLoc_RemoveWord_Length, NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex)).Text
                            Case NSD_DENPYOU_KIND.D_Kashi
                                Call P_Meisai_Kashi.ScrollControlIntoView(Cls_InputMeisai_Kashi(0))
                                Cls_Footer_Kashi = NsdD_Footer_Kashi1
                                IntLoc_RemoveWord_Length = CInt(NSDD_Ctrl.NSDD_Footer_Kashi.NSDCtrlIndex.Ctrl_Day)
                                StrLoc_RemovedText = Cls_Footer_Kashi.Ctrl_Txt(CType(IntLoc_RemoveWord_Length, NSDD_Ctrl.NSDD_Footer_Kashi.NSDCtrlIndex)).Text
                            Case NSD_DENPYOU_KIND.D_Gyousai
                                Call P_Meisai_Gyousai.ScrollControlIntoView(Cls_InputMeisai_Gyousai(0))
                                Cls_Footer_Gyousai = NsdD_Footer_Gyousai1
                                IntLoc_RemoveWord_Length = CInt(NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.Ctrl_Day)
                                StrLoc_RemovedText = Cls_Footer_Gyousai.Ctrl_Txt(CType(IntLoc_RemoveWord_Length, NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex)).Text
                            Case NSD_DENPYOU_KIND.D_Type_C
                                Call P_Meisai_TypeC.ScrollControlIntoView(Cls_InputMeisai_TypeC(0))
                                Cls_Footer_TypeC = NsdD_Footer_TypeC1
                                IntLoc_RemoveWord_Length = CInt(NSDD_Ctrl.NSDD_Footer_TypeC.NSDCtrlIndex.Ctrl_Day)
                                StrLoc_RemovedText = Cls_Footer_TypeC.Ctrl_Txt(CType(IntLoc_RemoveWord_Length, NSDD_Ctrl.NSDD_Footer_TypeC.NSDCtrlIndex)).Text
                            Case NSD_DENPYOU_KIND.D_Type_E
                                Call P_Meisai_TypeE.ScrollControlIntoView(Cls_InputMeisai_TypeE(0))
                                Cls_Footer_TypeE = NsdD_Footer_TypeE1
                                IntLoc_RemoveWord_Length = CInt(NSDD_Ctrl.NSDD_Footer_TypeE.NSDCtrlIndex.Ctrl_Day)
                                StrLoc_RemovedText = Cls_Footer_TypeE.Ctrl_Txt(CType(IntLoc_RemoveWord_Length, NSDD_Ctrl.NSDD_Footer_TypeE.NSDCtrlIndex)).Text

                            Case NSD_DENPYOU_KIND.D_Sports
                                Call P_Meisai_Sport.ScrollControlIntoView(Cls_InputMeisai_Sports(0))
                                Cls_Footer_Sport = NsdD_Footer_Sport1
                                IntLoc_RemoveWord_Length = CInt(NSDD_Ctrl.NSDD_Footer_Sport.NSDCtrlIndex.Ctrl_Day)
                                StrLoc_RemovedText = Cls_Footer_Sport.Ctrl_Txt(CType(IntLoc_RemoveWord_Length, NSDD_Ctrl.NSDD_Footer_Sport.NSDCtrlIndex)).Text
                            Case NSD_DENPYOU_KIND.D_Turnaround
                                Call P_Meisai_Turnaround.ScrollControlIntoView(Cls_InputMeisai_Turnaround(0))
                                Cls_Footer_Turnaround = NsdD_Footer_Turnaround1
                                IntLoc_RemoveWord_Length = CInt(NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Day)
                                StrLoc_RemovedText = Cls_Footer_Turnaround.Ctrl_Txt(CType(IntLoc_RemoveWord_Length, NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)).Text
                        End Select
                        ' The record ID is carried in the inner text box's Tag; a missing Tag, or
                        ' one that converts to 0, is treated as no record.
                        Int64Loc_Saiken_DataID = 0
                        If ClsLoc_TextBox.SetTextBox.Tag IsNot Nothing Then
                            Int64Loc_Saiken_DataID = ConvertInt64(ClsLoc_TextBox.SetTextBox.Tag)
                        End If

                        '請求残情報を読込
                        ObjLoc_Buf = Nothing

                        ' With no ID, the edit style is forced to EDIT_OK and no data is read.
                        ' ObjLoc_Buf therefore stays Nothing, and DispSaikenInfo returns at once.
                        If Int64Loc_Saiken_DataID = 0 Then
                            '編集可能にして終了
                            Call SetEditStyle(IntCls64_ReadDataID, NSD_SaikenTable.NSD_SAIKEN_EDIT_STYLE.EDIT_OK)
                        Else
                            ' SetEditStyle runs before the lookup and receives the footer day
                            ' text, so the edit style is decided from the ID and that date, not
                            ' from the data read next.
                            Call SetEditStyle(IntCls64_ReadDataID, Int64Loc_Saiken_DataID, StrLoc_RemovedText)

                            ' GetLastNewData fills ObjLoc_Buf by reference. When it leaves the
                            ' buffer Nothing, SaikenTablData is cleared so that data from a
                            ' previous record does not remain in Cls_Saiken.
                            Call Cls_Saiken.GetLastNewData(ObjLoc_Buf, Int64Loc_Saiken_DataID, Nothing)

                            If ObjLoc_Buf Is Nothing Then
                                'データの取得ができなかった場合は、作業用のデータセットを削除（該当データ無し）
                                Cls_Saiken.SaikenTablData = Nothing
                            End If
                        End If

                        ' The read-time lock can only switch the edit lock on here; when
                        ' BlnCls_ReadEditLock is False, BlnCls_EditLock keeps whatever value
                        ' earlier code left in it.
                        If BlnCls_ReadEditLock = True Then
                            '読込時編集ロックの場合は編集は無条件でロックする
                            BlnCls_EditLock = BlnCls_ReadEditLock
                        End If

                        '残額情報の表示
                        Call DispSaikenInfo(ObjLoc_Buf)


                        ' The date helpers run in this order: SetSday2 and SetSday3 fill empty
                        ' follow-on date boxes, then SetSeikyuDay may derive the billing date.
                        ' Each helper checks for itself whether the box being left is its source.
                        If Cls_NowDenpyouKind Is Nothing = False Then
                            Call SetSday2(ClsLoc_TextBox)                      '契約日タブ制御処理（初期表示）
                            Call SetSday3(ClsLoc_TextBox)                      '承り日タブ制御処理（初期表示）
                            Call SetSeikyuDay(ClsLoc_TextBox)                      '請求締日引出処理（初期表示）
                        End If
                    End If

                Catch ex As Exception
                Finally
                    ' The Finally runs even when the guarded block was skipped. Any value other
                    ' than CstIntCls_ConditionsNotRun, including the check constant set above, is
                    ' cleared, so the next LostFocus runs the block again.
                    If Not .SetCheckObject = CstIntCls_ConditionsNotRun Then
                        .SetCheckObject = Nothing
                    End If
                End Try
            End With

            ' This check sits outside the guard, so leaving the billing-day box always reapplies
            ' the edit style from the customer ID and the box's current text.
            If Object.Equals(ClsLoc_TextBox, Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SeikyuDayIndex)) Then
                Call SetEditStyle(IntCls64_ReadDataID, Int64Prv_CustomerID, ClsLoc_TextBox.SetTextBox.Text)
            End If

        Catch ex As Exception
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' 契約タブに入力時に承りタブに同じ日付を入れる処理
    ''' </summary>
    ''' <param name="ClsVal_TextBox"></param>
    ''' <remarks></remarks>
    Private Sub SetSday2(ByVal ClsVal_TextBox As NSDTextBox)
        ' IntCls_SetDay2_TextBoxIndex is read as (0) source box index, (1) target box index and
        ' (2) day offset. The copy happens only while Bln_Day2InitTime is True, the box being left
        ' is the source, and the target is still empty, so a date already in the target is never
        ' overwritten.
        Try
            If Cls_NowDenpyouKind.IntCls_SetDay2_TextBoxIndex IsNot Nothing AndAlso Cls_NowDenpyouKind.Bln_Day2InitTime = True Then
                If ClsVal_TextBox.IndexNo = Cls_NowDenpyouKind.IntCls_SetDay2_TextBoxIndex(0) AndAlso String.IsNullOrEmpty(Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SetDay2_TextBoxIndex(1)).SetTextBox.Text) Then
                    Dim DtLoc_NSDDate As NSDDate = Nothing
                    Try
                        DtLoc_NSDDate = New NSDDate
                        Dim StrLoc_Now As String = Nothing
                        ' A source index of -1 leaves StrLoc_Now as Nothing, and the method then
                        ' writes nothing.
                        If Cls_NowDenpyouKind.IntCls_SetDay2_TextBoxIndex(0) <> -1 Then StrLoc_Now = Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SetDay2_TextBoxIndex(0)).SetTextBox.Text
                        If Not String.IsNullOrEmpty(StrLoc_Now) Then
                            ' Source text that NSDDate.IsDateData rejects falls back to the
                            ' current date and time instead of stopping, so the target still
                            ' receives a value.
                            Dim DateLoc_Now As DateTime = Now
                            If DtLoc_NSDDate.IsDateData(StrLoc_Now) = True Then
                                DateLoc_Now = DtLoc_NSDDate.GetDateTime(StrLoc_Now)
                            End If
                            ' Example: source day 10 with an offset of 3 gives day 13 in the
                            ' target. AddDays carries across month and year ends, and a negative
                            ' offset moves backwards.
                            If Cls_NowDenpyouKind.IntCls_SetDay2_TextBoxIndex(2) <> 0 Then
                                DateLoc_Now = DateLoc_Now.AddDays(Cls_NowDenpyouKind.IntCls_SetDay2_TextBoxIndex(2))
                            End If
                            ' The target is written in the same yyyy/MM/dd form that the other
                            ' date helpers in this file use.
                            Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SetDay2_TextBoxIndex(1)).SetTextBox.Text = DtLoc_NSDDate.DateFormat(DateLoc_Now, "yyyy/MM/dd")
                        End If
                    Catch ex As Exception
                    Finally
                        DtLoc_NSDDate = Nothing
                    End Try
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 承りタブに入力時に承りタブ2に同じ日付を入れる処理
    ''' </summary>
    ''' <param name="ClsVal_TextBox"></param>
    ''' <remarks></remarks>
    Private Sub SetSday3(ByVal ClsVal_TextBox As NSDTextBox)
        ' IntCls_SetDay3_TextBoxIndex is read as (0) selector, (1) target box index, (2) day
        ' offset, and (3) and (4) two candidate source indices. This method runs only while
        ' Bln_Day3InitTime is True.
        Try
            If Cls_NowDenpyouKind.IntCls_SetDay3_TextBoxIndex IsNot Nothing AndAlso Cls_NowDenpyouKind.Bln_Day3InitTime = True Then
                Dim Int_To As Integer = -1

                ' Selector 0 takes element 3 as the source and selector 1 takes element 4; any
                ' other selector leaves Int_To at -1, and nothing is copied.
                Select Case Cls_NowDenpyouKind.IntCls_SetDay3_TextBoxIndex(0)
                    Case 0
                        Int_To = Cls_NowDenpyouKind.IntCls_SetDay3_TextBoxIndex(3)
                    Case 1
                        Int_To = Cls_NowDenpyouKind.IntCls_SetDay3_TextBoxIndex(4)
                End Select

                If Int_To <> -1 AndAlso ClsVal_TextBox.IndexNo = Int_To Then
                    ' As in SetSday2, a target that already holds text is left untouched.
                    If String.IsNullOrEmpty(Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SetDay3_TextBoxIndex(1)).SetTextBox.Text) Then
                        Dim DtLoc_NSDDate As NSDDate = Nothing
                        Try
                            DtLoc_NSDDate = New NSDDate
                            Dim StrLoc_Now As String = Nothing
                            If Int_To <> -1 Then StrLoc_Now = Cls_NowDenpyouKind.Cls_TextBox(Int_To).SetTextBox.Text
                            ' Unlike SetSday2, an empty source does not stop the copy: today's
                            ' date is formatted and used instead, so the target becomes today plus
                            ' the offset.
                            If String.IsNullOrEmpty(StrLoc_Now) Then StrLoc_Now = DtLoc_NSDDate.DateFormat(Now, "yyyy/MM/dd")
                            Dim DateLoc_Now As DateTime = Now
                            If DtLoc_NSDDate.IsDateData(StrLoc_Now) = True Then
                                DateLoc_Now = DtLoc_NSDDate.GetDateTime(StrLoc_Now)
                            End If
                            ' Example: source day 28 of a 30-day month with an offset of 5 gives
                            ' day 3 of the next month.
                            If Cls_NowDenpyouKind.IntCls_SetDay3_TextBoxIndex(2) <> 0 Then
                                DateLoc_Now = DateLoc_Now.AddDays(Cls_NowDenpyouKind.IntCls_SetDay3_TextBoxIndex(2))
                            End If
                            Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SetDay3_TextBoxIndex(1)).SetTextBox.Text = DtLoc_NSDDate.DateFormat(DateLoc_Now, "yyyy/MM/dd")
                        Catch ex As Exception
                        Finally
                            DtLoc_NSDDate = Nothing
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 請求締日引出処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetSeikyuDay(ByVal ClsVal_TextBox As NSDTextBox)

        ' The billing day is derived only when the box being left is the check-day box. It is
        ' filled only if the billing-day box is empty or the form holds a new record
        ' (IntCls64_ReadDataID is 0), and only when a customer is selected.
        Dim DtLoc_NSDDate As NSDDate = Nothing

        Try
            DtLoc_NSDDate = New NSDDate
            Dim StrLoc_Buf As String = Nothing
            If ClsVal_TextBox.IndexNo = Cls_NowDenpyouKind.IntCls_SeikyuCheckDayIndex Then
                Dim StrLoc_Now As String = Nothing
                If Cls_NowDenpyouKind.IntCls_SeikyuDayIndex <> -1 Then
                    StrLoc_Now = Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SeikyuDayIndex).SetTextBox.Text
                    ' StrLoc_Buf starts as a copy of the current billing-day text, so SetEditStyle
                    ' below still gets the existing value when no new date is derived.
                    StrLoc_Buf = CloneStringValue(StrLoc_Now)
                    If String.IsNullOrEmpty(StrLoc_Now) OrElse IntCls64_ReadDataID = 0 Then
                        If Int64Prv_CustomerID <> 0 Then
                            Dim DateVal_SeikyuCheckDay As DateTime
                            Dim DateLoc_SeikyuDay As DateTime
                            Dim StrLoc_CheckDay As String
                            Dim BlnLoc_NotGet As Boolean

                            ' If the check-day text is empty, the billing date is left as it was.
                            StrLoc_CheckDay = Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SeikyuCheckDayIndex).SetTextBox.Text
                            If String.IsNullOrEmpty(StrLoc_CheckDay) = False Then
                                ' If GetDateTime throws on this text, the Catch below ends the
                                ' method before SetEditStyle runs.
                                DateVal_SeikyuCheckDay = DtLoc_NSDDate.GetDateTime(StrLoc_CheckDay)
                                DateLoc_SeikyuDay = Nothing
                                ' BlnLoc_NotGet starts True, and GetSeikyuSimeDayInfo sets it
                                ' False only on success, so an early exit or exception there
                                ' leaves the billing box unchanged.
                                BlnLoc_NotGet = True

                                GetSeikyuSimeDayInfo(DateVal_SeikyuCheckDay, DateLoc_SeikyuDay, BlnLoc_NotGet)

                                If BlnLoc_NotGet = False Then
                                    Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SeikyuDayIndex).SetTextBox.Text = DtLoc_NSDDate.DateFormat(DateLoc_SeikyuDay, "yyyy/MM/dd")
                                    ' The buffer is reread from the box, so SetEditStyle receives
                                    ' exactly the formatted text that is now displayed.
                                    StrLoc_Buf = Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SeikyuDayIndex).SetTextBox.Text
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Every call from the check-day box reapplies the edit style with the derived date,
            ' the existing one, or Nothing when the billing-day index is -1.
            If ClsVal_TextBox.IndexNo = Cls_NowDenpyouKind.IntCls_SeikyuCheckDayIndex Then
                Call SetEditStyle(IntCls64_ReadDataID, Int64Prv_CustomerID, StrLoc_Buf)
            End If
        Catch ex As Exception
        Finally
            DtLoc_NSDDate = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' DBから請求データを取得し、請求締日月情報を返す
    ''' </summary>
    ''' <param name="DateVal_SeikyuCheckDay">請求確認時に対象になった請求日</param>
    ''' <param name="DateRef_SeikyuDay">請求締日情報。取得できない場合、Nothingのまま</param>
    ''' <param name="BlnRef_NotGet">取得できない場合、又は複数の取得が可能性がある場合にTrue</param>
    ''' <remarks></remarks>
    Private Sub GetSeikyuSimeDayInfo(ByVal DateVal_SeikyuCheckDay As DateTime, ByRef DateRef_SeikyuDay As DateTime, ByRef BlnRef_NotGet As Boolean)

        ' Picks one of up to three closing-day settings of the customer and turns it into a
        ' billing date. Each setting consists of a closing day, a month offset and a billing day
        ' of the month, taken from ClsPrv_CustomerCommonInfo.
        Dim DtLoc_NSDDate As NSDDate = Nothing
        Dim ArList_SimeInfo As ArrayList = Nothing

        Try
            If Int64Prv_CustomerID <> 0 Then
                Dim ObjLoc_Edit As Object = Nothing
                ' The customer is reread on each call, and a clone replaces
                ' ClsPrv_CustomerCommonInfo. With customer ID 0, or when OneDataRead returns
                ' False, the copy already held by the form is used unchanged.
                If OneDataRead(NSD_PG_GoodsOrCustomer.Style_Customer, Int64Prv_CustomerID, ObjLoc_Edit) Then
                    ClsPrv_CustomerCommonInfo = CType(ObjLoc_Edit(0), NSDTbl_CustomerCommonInfo).Clone()
                End If
            End If

            DtLoc_NSDDate = New NSDDate
            ArList_SimeInfo = New ArrayList

            'リストに項目を追加
            For IntLoc_BufCount As Integer = 0 To 2

                ' Slot n (0 to 2) takes closing day n+1, billing month n+1 and billing day n+1;
                ' all three strings start empty before the slot's values are copied in.
                Dim StrLoc_SeikyuBuf(2) As String
                Dim BlnLoc_Result As Boolean
                StrLoc_SeikyuBuf(0) = ""
                StrLoc_SeikyuBuf(1) = ""
                StrLoc_SeikyuBuf(2) = ""

                Select Case IntLoc_BufCount
                    Case 0
                        StrLoc_SeikyuBuf(0) = CloneStringValue(ClsPrv_CustomerCommonInfo.Str_SimeDay1)
                        StrLoc_SeikyuBuf(1) = CloneStringValue(ClsPrv_CustomerCommonInfo.Str_SeikyuMonth1)
                        StrLoc_SeikyuBuf(2) = CloneStringValue(ClsPrv_CustomerCommonInfo.Str_SeikyuDay1)
                    Case 1
                        StrLoc_SeikyuBuf(0) = CloneStringValue(ClsPrv_CustomerCommonInfo.Str_SimeDay2)
                        StrLoc_SeikyuBuf(1) = CloneStringValue(ClsPrv_CustomerCommonInfo.Str_SeikyuMonth2)
                        StrLoc_SeikyuBuf(2) = CloneStringValue(ClsPrv_CustomerCommonInfo.Str_SeikyuDay2)
                    Case 2
                        StrLoc_SeikyuBuf(0) = CloneStringValue(ClsPrv_CustomerCommonInfo.Str_SimeDay3)
                        StrLoc_SeikyuBuf(1) = CloneStringValue(ClsPrv_CustomerCommonInfo.Str_SeikyuMonth3)
                        StrLoc_SeikyuBuf(2) = CloneStringValue(ClsPrv_CustomerCommonInfo.Str_SeikyuDay3)
                End Select


                BlnLoc_Result = True
                ' A slot is kept only if all three values are non-empty and numeric. A single
                ' blank or non-numeric value drops the whole slot, so a partly filled setting is
                ' ignored.
                For IntLoc_CheckLoop As Integer = 0 To StrLoc_SeikyuBuf.Length - 1
                    If String.IsNullOrEmpty(StrLoc_SeikyuBuf(IntLoc_CheckLoop)) = True OrElse IsNumeric(StrLoc_SeikyuBuf(IntLoc_CheckLoop)) = False Then
                        BlnLoc_Result = False
                        Exit For
                    End If
                Next
                '全ての項目に値が入っていれば追加
                If BlnLoc_Result = True Then
                    Dim Cls_Pg_SeikyuInfo As NSD_PG_SeikyuSimeDayInfo
                    Cls_Pg_SeikyuInfo = New NSD_PG_SeikyuSimeDayInfo
                    With Cls_Pg_SeikyuInfo
                        .Str_SimeDay = StrLoc_SeikyuBuf(0)
                        ' The month offset and billing day become integers, while the closing day
                        ' stays a string that also serves as the sort key.
                        .Int_SeikyuMonth = CInt(StrLoc_SeikyuBuf(1))
                        .Int_SeikyuOneDay = CInt(StrLoc_SeikyuBuf(2))
                    End With
                    ' Padding the closing day to three characters with zeros makes string order
                    ' match numeric order. For example, 5 becomes 005 and sorts before 025,
                    ' whereas an unpadded 5 would sort after 25.
                    Dim Itm_Buf As Item_StringSort = New Item_StringSort(StrLoc_SeikyuBuf(0).PadLeft(3, "0"c), Cls_Pg_SeikyuInfo)
                    ArList_SimeInfo.Add(Itm_Buf)
                End If
            Next IntLoc_BufCount

            'ソート
            Using SortCls As New NSDArrayListDataSort
                ' NSDArrayListDataSort sorts the list in place by those keys; the Using block
                ' disposes only the sorter, and the list itself stays available.
                SortCls.List = ArList_SimeInfo
                SortCls.ShellSort_ItemStringSort()
            End Using

            ' Position 0 is the default choice. It is used when there is only one slot, or when no
            ' closing day reaches the check day.
            Dim IntLoc_SetSimeDayInfo As Integer = 0
            If ArList_SimeInfo.Count > 1 Then
                ' Walking from the end and overwriting on each match leaves the lowest sorted
                ' position whose closing day is on or after the check day's day of the month.
                ' Example: slots closing on 10, 20 and 31 with a check day of 15 pick 20; a check
                ' day of 5 picks 10.
                For IntLoc_ListChk As Integer = ArList_SimeInfo.Count - 1 To 0 Step -1
                    Dim Cls_Pg_SeikyuInfo As NSD_PG_SeikyuSimeDayInfo = CType(CType(ArList_SimeInfo(IntLoc_ListChk), Item_StringSort).Data, NSD_PG_SeikyuSimeDayInfo)
                    Dim IntLoc_SimeDay As Integer = CInt(Cls_Pg_SeikyuInfo.Str_SimeDay)
                    If IntLoc_SimeDay >= CInt(DateVal_SeikyuCheckDay.Day) Then
                        'システム日付(請求確認時の日付) <= リスト閉め日の時はそのリスト
                        IntLoc_SetSimeDayInfo = IntLoc_ListChk
                    End If
                Next IntLoc_ListChk
            ElseIf ArList_SimeInfo.Count = 0 Then
                '該当データ無し
                BlnRef_NotGet = True
                ' With no usable slot, the caller's date is left unchanged; the Finally block
                ' still runs before the method returns.
                Exit Sub
            End If

            If ArList_SimeInfo.Count >= 1 Then
                '日付の計算で使用する
                Dim Cls_Pg_SeikyuInfo As NSD_PG_SeikyuSimeDayInfo = CType(CType(ArList_SimeInfo(IntLoc_SetSimeDayInfo), Item_StringSort).Data, NSD_PG_SeikyuSimeDayInfo)
                ' The year comes from NSDDate.GetYear, and the month is the check month plus the
                ' chosen slot's month offset.
                Dim IntLoc_Year As Integer = DtLoc_NSDDate.GetYear(DateVal_SeikyuCheckDay)
                Dim IntLoc_Month As Integer = DateVal_SeikyuCheckDay.Month + Cls_Pg_SeikyuInfo.Int_SeikyuMonth
                Dim IntLoc_OneDay As Integer = Cls_Pg_SeikyuInfo.Int_SeikyuOneDay

                '請求日が対象日より前で、かつ請求月が当月ならば月を繰り上げる
                If CInt(IntLoc_OneDay) < CInt(DateVal_SeikyuCheckDay.Day) AndAlso CInt(Cls_Pg_SeikyuInfo.Int_SeikyuMonth) = 0 Then
                    IntLoc_Month += 1
                End If

                '月が12月を越えたら一年繰り上げる
                If IntLoc_Month > 12 Then
                    IntLoc_Year += 1
                    IntLoc_Month -= 12
                End If

                ' Style_LastDay is passed to NSDDate.GetDateTime along with the day. The flag is
                ' set False only after the date is built, so if that call throws, the flag keeps
                ' the value the caller set.
                DateRef_SeikyuDay = DtLoc_NSDDate.GetDateTime(IntLoc_Year, IntLoc_Month, IntLoc_OneDay, NSDDate.NSD_DayStyle.Style_LastDay)
                BlnRef_NotGet = False
            End If

        Catch ex As Exception
        Finally
            ' The list is cleared and released in the Finally block, so this also happens on the
            ' early exit for an empty list.
            If ArList_SimeInfo IsNot Nothing Then
                ArList_SimeInfo.Clear()
                ArList_SimeInfo = Nothing
            End If
            DtLoc_NSDDate = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' 残額情報をコントロールに表示（再売処理後など）
    ''' </summary>
    ''' <param name="ClsVal_Saiken">表示する情報を格納したクラス</param>
    ''' <remarks></remarks>
    Private Sub DispSaikenInfo(ByVal ClsVal_Saiken As Object)

        ' Receives the buffer from Cls_Saiken.GetLastNewData. When the buffer is Nothing, because
        ' there was no ID or no data was found, the method returns before touching any control.
        Try
            Dim DtLoc_NsdDate As New NSDDate
            Dim StrLoc_BillDate As String = Nothing
            Dim Int64Loc_Add_Money As Long = 0
            Dim Int64Loc_Add_Tax As Long = 0
            Dim Int64Loc_Add_Total As Long = 0
            Dim Int64Loc_Added_Money As Long = 0
            Dim Int64Loc_Added_Tax As Long = 0
            Dim Int64Loc_Added_Total As Long = 0

            '請求残情報のチェック
            If ClsVal_Saiken Is Nothing Then Exit Sub


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>コントロールのプレビューキーダウン処理（F1キー処理）</summary>
    ''' <param name="sender">項目名テキストボックス</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextBox_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)

        Dim TextLoc_SetCtrl As NSDTextBox

        ' While BlnCls_Skip_TextBox_PreviewKeyDown is set, other code has switched this handler
        ' off.
        Try
            'プレビューチェックフラグが立っている場合はやらない
            If BlnCls_Skip_TextBox_PreviewKeyDown = True Then Exit Sub

            ' The match is against the full KeyData, so the help key counts only with exactly the
            ' modifier keys configured in Int_Key_HELPList.
            Select Case e.KeyData

                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList
                    TextLoc_SetCtrl = CType(sender, NSDTextBox)
                    ' The box carries an NSD_PG_OtherFormRunInfo, and its button is run through
                    ' FromShow_Button_Click, the same path a click on it takes. Boxes without one,
                    ' or without a button, ignore the key.
                    If TextLoc_SetCtrl.SetOtherFormObject IsNot Nothing Then
                        'ボタン起動
                        If CType(TextLoc_SetCtrl.SetOtherFormObject, NSD_PG_OtherFormRunInfo).Cls_Button IsNot Nothing Then
                            Call FromShow_Button_Click(CType(TextLoc_SetCtrl.SetOtherFormObject, NSD_PG_OtherFormRunInfo).Cls_Button, Nothing)
                        End If
                    End If

            End Select

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>得意先の「…」ボタン：得意先欄の F1 と同じく、得意先の台帳登録ボタンで台帳を開く（F1 と同じく登録ボタンが有効な時）</summary>
    Private Sub Btn_Help_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Help_Customer.Click
        ' Passes Btn_Write_Customer with Nothing as event args; while that button is disabled,
        ' clicking this button does nothing.
        If Btn_Write_Customer.Enabled Then Call FromShow_Button_Click(Btn_Write_Customer, Nothing)
    End Sub

    ''' <summary>
    ''' テーブル上の最終項目にフォーカスがある時の
    ''' キーイベント処理
    ''' Enter は今の伝票種類の移動順で次の項目へ（Shift+Enter で前へ）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' On Enter, the handler first decides whether to write, then moves focus. Both steps run
        ' on the same key press, so WriteData finishes before focus leaves the last control.
        Try
            'エンター
            Select Case e.KeyCode
                Case Keys.Enter

                    '書込みFキーが制御対象で、シフト無しの場合
                    If e.Shift = False AndAlso ClsPub_PgInfo.Cls_SystemInfo.Bln_LastDataInputWrite AndAlso Cls_KeyInfo(Cls_FKey.Int_Key_Write) AndAlso
                        Cls_NowDenpyouKind IsNot Nothing AndAlso
                        Cls_NowDenpyouKind.Cls_CtrlMoveInfo IsNot Nothing AndAlso
                        Cls_NowDenpyouKind.Cls_CtrlMoveInfo.Cls_CtrlList IsNot Nothing Then
                        'EnterIndexのチェック
                        If Cls_NowDenpyouKind.IntCls_LastTextIndex = -1 Then
                            ' IntCls_LastTextIndex uses -1 to mean not yet known. It is then set
                            ' to the last control in move order that is enabled and visible; if
                            ' none is, it stays at the last position. The result is kept, so
                            ' controls enabled or shown later are not reconsidered until something
                            ' sets the index back to -1.
                            Dim IntLoc_Buf As Integer = Cls_NowDenpyouKind.Cls_CtrlMoveInfo.Cls_CtrlList.Count - 1
                            For IntLoc_SeekDenyIndex As Integer = IntLoc_Buf To 0 Step -1
                                With Cls_NowDenpyouKind.Cls_CtrlMoveInfo.Cls_CtrlList(IntLoc_SeekDenyIndex)
                                    If .Enabled = False OrElse .Visible = False Then
                                        'スキップ
                                    Else
                                        IntLoc_Buf = IntLoc_SeekDenyIndex
                                        Exit For
                                    End If
                                End With
                            Next
                            Cls_NowDenpyouKind.IntCls_LastTextIndex = IntLoc_Buf
                        End If

                        'チェック
                        If Cls_NowDenpyouKind.Cls_CtrlMoveInfo.Cls_CtrlList(Cls_NowDenpyouKind.IntCls_LastTextIndex).Equals(sender) Then
                            'データ書込み
                            WriteData()
                        Else
                            'スキップ
                        End If

                    End If

                    '移動順の次（シフトで前）の項目へ。最後の項目は上の書込み
                    If e.Control = False AndAlso Cls_NowDenpyouKind IsNot Nothing AndAlso Cls_NowDenpyouKind.Cls_CtrlMoveInfo IsNot Nothing Then
                        ' GetMoveCtrl returns the next control, or the previous one when Shift is
                        ' held; Ctrl+Enter skips this move entirely.
                        Dim CtrlLoc_Next As Control = Cls_NowDenpyouKind.Cls_CtrlMoveInfo.GetMoveCtrl(sender, e.Shift)
                        ' Forward moves go only to controls in the move list, while Shift moves
                        ' back to whatever GetMoveCtrl returns. SuppressKeyPress stops the Enter
                        ' from being processed further once focus has moved.
                        If CtrlLoc_Next IsNot Nothing AndAlso (e.Shift OrElse Cls_NowDenpyouKind.Cls_CtrlMoveInfo.Cls_CtrlList.Contains(CtrlLoc_Next)) Then
                            e.SuppressKeyPress = True
                            CtrlLoc_Next.Focus()
                        End If
                    End If

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' テキスト用のキー処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' PageUp and PageDown change the denpyou kind combo only when pressed in the
        ' own-denpyou-number box; elsewhere the keys are not handled here.
        Try
            Dim ClsLoc_TextBox As NSDTextBox
            Select Case e.KeyCode
                Case Keys.PageUp
                    ClsLoc_TextBox = CType(sender, NSDTextBox)
                    With ClsLoc_TextBox

                        If .IndexNo = Cls_NowDenpyouKind.IntCls_JisyaDenpyouNo_TextBoxIndex Then
                            '自社伝票番号項目にいる時のページアップだった場合
                            If Cmb_DenpyouKind.SelectedIndex <> 0 Then
                                ' Stops at the first item. Setting SelectedIndex raises the
                                ' combo's SelectedIndexChanged event, just as a user selection
                                ' would.
                                Cmb_DenpyouKind.SelectedIndex -= 1
                            End If
                        End If
                    End With

                Case Keys.PageDown
                    ClsLoc_TextBox = CType(sender, NSDTextBox)
                    With ClsLoc_TextBox
                        If .IndexNo = Cls_NowDenpyouKind.IntCls_JisyaDenpyouNo_TextBoxIndex Then
                            '自社伝票番号項目にいる時のページダウンだった場合
                            If Cmb_DenpyouKind.SelectedIndex < Cmb_DenpyouKind.Items.Count - 1 Then
                                ' Stops at the last item, so repeated presses do not wrap around
                                ' to the first.
                                Cmb_DenpyouKind.SelectedIndex += 1
                            End If
                        End If
                    End With

            End Select

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "ボーダーカラーセット"

    ''' <summary>
    ''' Sets the border of each NSDGroupBox linked to the text box to GotFocus_LabelColor on focus
    ''' and to white otherwise; other controls in LabelCtrlList are left alone. ByVal_MeRefresh
    ''' repaints the whole form before each group box's Update.
    ''' </summary>
    Private Sub TextBox_BorderColor(ByRef ClsRef_TextBox As NSDTextBox, ByVal BlnVal_GotFocus As Boolean, Optional ByVal ByVal_MeRefresh As Boolean = False)

        Dim IntLoc_Count As Integer

        Try

            With ClsRef_TextBox
                ' A box with no LabelCtrlList is left as it is.
                If .LabelCtrlList IsNot Nothing Then
                    For IntLoc_Count = 0 To .LabelCtrlList.Count - 1
                        If TypeOf (.LabelCtrlList(IntLoc_Count)) Is NSDGroupBox Then
                            With CType(.LabelCtrlList(IntLoc_Count), NSDGroupBox)
                                'ボーダーカラーの設定（GotFocus_LabelColor:設定されていた場合は変更します）
                                If BlnVal_GotFocus Then
                                    .BorderColor = ClsRef_TextBox.GotFocus_LabelColor
                                Else
                                    .BorderColor = Drawing.Color.White
                                End If
                                If ByVal_MeRefresh = True Then Me.Refresh()
                                .Update()
                            End With
                        End If
                    Next IntLoc_Count
                End If
            End With

        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "チェックボックスイベント制御"
    ''' <summary>
    ''' Gaining focus on a check box turns on its border highlight by calling
    ''' CheckBoxChange_BorderColor with True.
    ''' </summary>
    Private Sub CheckBox_GotFocus(sender As Object, e As System.EventArgs)
        Try
            Call CheckBoxChange_BorderColor(sender, True)
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' All work for a state change is done in CheckBox_CheckedChanged_Sub, and any exception it
    ''' throws is absorbed here.
    ''' </summary>
    Private Sub CheckBox_CheckedChanged(sender As Object, e As System.EventArgs)
        Try
            CheckBox_CheckedChanged_Sub(sender)
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
