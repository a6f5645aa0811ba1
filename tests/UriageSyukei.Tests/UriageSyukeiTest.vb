Imports Xunit

''' <summary>
''' 006's jobs on slips of the test's own for the shipped customers: group 1 百貨店 (records 1 丸越本店
''' and 2 丸越横浜, code 1002), group 2 専門店 (record 3 山田駅前); selling amounts, a corrected total wins.
''' </summary>
Public Class UriageSyukeiTest

    ''' <summary>
    ''' Slip rows are customer record, date, amount and corrected amount, where an empty string
    ''' means no correction. Record 1 on 2024/05/31 counts 10000 plus 4000 (the correction beats
    ''' 5000), giving 14,000. Record 3's June slip lies outside a May range.
    ''' </summary>
    Private Shared ReadOnly ObjSlips()() As Object = {
        New Object() {1, "2024/05/31", 10000, ""},
        New Object() {1, "2024/05/31", 5000, 4000},
        New Object() {2, "2024/05/31", 3000, ""},
        New Object() {3, "2024/05/20", 7000, ""},
        New Object() {3, "2024/06/30", 9000, ""}}

    ''' <summary>
    ''' Expected rows, cells joined by "|": group, day, customer, amount. Later rows of the same
    ''' group and day leave those cells blank. The day total is 14,000 + 3,000 = 17,000, and the
    ''' grand total is 17,000 + 7,000 = 24,000.
    ''' </summary>
    Private Shared ReadOnly StrTotals() As String = {
        "百貨店|2024/05/31|丸越本店|14,000", "||丸越横浜|3,000", "||合　計|17,000", "|グループ合計||17,000",
        "専門店|2024/05/20|山田駅前|7,000", "||合　計|7,000", "|グループ合計||7,000", "総　合　計|||24,000"}

    ''' <summary>
    ''' With its first constructor flag false, the form only shows a single refusal message and
    ''' hides itself, before any slip is read.
    ''' </summary>
    <Fact>
    Public Sub Start_FreeTier_SaysSoAndCloses()
        Using ClsRun As New UriageForm(False, False)
            Assert.StartsWith("売上集計表出力: 現在の使用ライセンスでは使えません。", Assert.Single(ClsRun.Shown))
            Assert.False(ClsRun.Form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Screen_SumsPerCustomerAndDay()
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ' Output takes the start date, end date, output style index (0 is the screen, 1 is
            ' Excel) and a totals flag. Without totals, each row repeats its group and day, and
            ' the screen text joins rows with vbLf.
            ClsRun.Output("2024/05/01", "2024/05/31", 0, False)
            Assert.Equal(String.Join(vbLf, "百貨店|2024/05/31|丸越本店|14,000", "百貨店|2024/05/31|丸越横浜|3,000", "専門店|2024/05/20|山田駅前|7,000"), Assert.Single(ClsRun.Shown))
        End Using
    End Sub

    <Fact>
    Public Sub Screen_WithTotals_AddsDayGroupAndGrandTotals()
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ClsRun.Output("2024/05/01", "2024/05/31", 0, True)
            Assert.Equal(String.Join(vbLf, StrTotals), Assert.Single(ClsRun.Shown))
        End Using
    End Sub

    <Fact>
    Public Sub Excel_HoldsTheSameRowsUnderTheTitles()
        ' The second constructor flag is true here, so Excel output is allowed, unlike the trial
        ' run below.
        Using ClsRun As New UriageForm(True, True, ObjSlips)
            ClsRun.Output("2024/05/01", "2024/05/31", 1, True)
            Dim StrLines() As String = IO.File.ReadAllLines(ExcelStandIn.Application.StandInFile)
            Assert.StartsWith("[売上集計表", StrLines(0))
            Assert.Equal("グループ名|〆日|得意先|金額", StrLines(1).Replace(vbTab, "|"))
            Assert.Equal(StrTotals, StrLines.Skip(2).Select(Function(s) s.Replace(vbTab, "|")))
        End Using
    End Sub

    <Fact>
    Public Sub Excel_TrialStateRefuses()
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ClsRun.Output("2024/05/01", "2024/05/31", 1, True)
            Assert.StartsWith("売上集計表出力: 試用状態では、Excelに出力はできません。", Assert.Single(ClsRun.Shown))
        End Using
    End Sub

    <Fact>
    Public Sub Output_NoDateOrNoSlip_SaysSo()
        ' Each call adds one message in order. Empty dates ask for at least one date, and a 2023
        ' range finds no slip.
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ClsRun.Output("", "", 0, False)
            ClsRun.Output("2023/01/01", "2023/01/31", 0, False)
            Assert.Equal({"売上集計表出力: 開始請求日または終了請求日のどちらかは、指定してください。", "売上集計表出力: 該当する売上伝票がありません。"}, ClsRun.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub Output_SlipOfAMissingCustomer_SaysWhy()
        ' Record 99 is not among the shipped customers, so only the common message prefix is
        ' checked.
        Using ClsRun As New UriageForm(True, False, New Object() {99, "2024/05/31", 1000, ""})
            ClsRun.Output("2024/05/01", "2024/05/31", 0, False)
            Assert.StartsWith("売上集計表出力: ", Assert.Single(ClsRun.Shown))
        End Using
    End Sub

    <Fact>
    Public Sub Output_OneCustomer_OneGroup_CustomerBeforeDay()
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ' Picks queues the answer a help list returns. Code 1002 picks 丸越横浜, and the list
            ' itself is recorded as "取引先一覧: ".
            ClsRun.Picks.Enqueue(UriageForm.PickRow("1002"))
            ClsRun.Ctl(Of Button)("Btn_Customer1_Help").PerformClick()
            ClsRun.Output("2024/05/01", "2024/05/31", 0, False)
            ' The customer is cleared so the second output is filtered by the group alone.
            ClsRun.Ctl(Of TextBox)("Txt_Customer1").Text = ""
            ClsRun.Picks.Enqueue(UriageForm.PickRow("専門店"))
            ClsRun.Ctl(Of Button)("Btn_GroupNo_Help").PerformClick()
            ' Pattern 1 puts the customer before the day and lists each day on its own row. The
            ' range now runs to 06/30, so the 9,000 slip appears.
            ClsRun.Ctl(Of ComboBox)("Cmb_Pattern").SelectedIndex = 1
            ClsRun.Output("2024/05/01", "2024/06/30", 0, False)
            Assert.Equal({"取引先一覧: ", "百貨店|2024/05/31|丸越横浜|3,000", "取引先グループ一覧: 専門店", "専門店|山田駅前|2024/05/20|7,000" & vbLf & "専門店|山田駅前|2024/06/30|9,000"}, ClsRun.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub Calendar_WritesThePickedDay()
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ' The pick action sets the calendar form's Value late-bound through CObj. The box then
            ' shows the day as yyyy/MM/dd.
            ClsRun.Picks.Enqueue(Sub(FrmCalendar As Form) CObj(FrmCalendar).Value = #5/10/2024#)
            ClsRun.Ctl(Of Button)("Btn_SeikyuDay1_Help").PerformClick()
            Assert.Equal("2024/05/10", ClsRun.Ctl(Of TextBox)("Txt_SeikyuDay1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownCustomerCode_OpensTheHelpList()
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ClsRun.Form.Activate()
            ClsRun.Ctl(Of TextBox)("Txt_Customer1").Focus()
            ClsRun.Ctl(Of TextBox)("Txt_Customer1").Text = "9999"
            ClsRun.Ctl(Of TextBox)("Txt_GroupNo").Focus()
            ' Moving focus and pumping messages lets the leave checks run. The unknown code 9999
            ' then opens the customer list.
            Application.DoEvents()
            Assert.Equal("取引先一覧: ", Assert.Single(ClsRun.Shown))
        End Using
    End Sub

    <Fact>
    Public Sub GroupNo_OnlyAGroupThatExists()
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ClsRun.Form.Activate()
            Dim StrSeen As New List(Of String)
            ' Group 2 exists and is kept with its name. Group 7 does not exist, so it falls back
            ' to 0 with the no-group label.
            For Each StrNo As String In {"2", "7"}
                ClsRun.Ctl(Of TextBox)("Txt_GroupNo").Focus()
                ClsRun.Ctl(Of TextBox)("Txt_GroupNo").Text = StrNo
                ClsRun.Ctl(Of TextBox)("Txt_SeikyuDay1").Focus()
                Application.DoEvents()
                StrSeen.Add(ClsRun.Ctl(Of TextBox)("Txt_GroupNo").Text & " " & ClsRun.Ctl(Of Label)("Lbl_GroupNo_Help").Text)
            Next
            Assert.Equal({"2 専門店", "0 グループ指定なし"}, StrSeen)
        End Using
    End Sub

    <Fact>
    Public Sub Output_PressedAgain_StopsTheSearch()
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ' The search raises this shared event for each slip it checks. Pressing the output
            ' menu again asks whether to stop, and the queued Yes confirms it.
            AddHandler ClsPub_DataFile.Event_SearchOneDataCheck, Sub() ClsRun.Menu("TSMI_PrintOut")
            ClsRun.Replies.Enqueue(DialogResult.Yes)
            ClsRun.Output("2024/05/01", "2024/05/31", 0, False)
            ' Each message is split on a space or carriage return and its second part kept, so the
            ' check skips the title prefix.
            Assert.Equal({"検索を中止します。", "該当する売上伝票がありません。"}, ClsRun.Shown.Select(Function(s) s.Split(" "c, vbCr(0))(1)))
        End Using
    End Sub

    <Fact>
    Public Sub Output_TimerTickWhileTheStopPromptIsOpen_OpensNoSecondPrompt()
        Using ClsRun As New UriageForm(True, False, ObjSlips), TmrSecond As New Timer With {.Interval = 50}
            ' The timer ticks while the stop prompt is answered; a second prompt would be answered No here and counted.
            Dim IntSecond As Integer = 0
            AddHandler TmrSecond.Tick, Sub()
                                           IntSecond += 1
                                           ' The newest open form is the prompt on top, so a
                                           ' second prompt would close at once with No.
                                           Application.OpenForms(Application.OpenForms.Count - 1).DialogResult = DialogResult.No
                                       End Sub
            Dim ClsFlags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            ClsRun.Picks.Enqueue(Sub(f)
                                     TmrSecond.Start()
                                     ' The queued action runs the form's private timer handler
                                     ' through reflection, with the form's own server timer as
                                     ' sender, while the second timer is ticking. Any extra prompt
                                     ' it opened would be counted.
                                     ClsRun.Form.GetType.GetMethod("CtrlTimer_Tick", ClsFlags).Invoke(ClsRun.Form, {ClsRun.Form.GetType.GetField("Cls_ServerTimer", ClsFlags).GetValue(ClsRun.Form), EventArgs.Empty})
                                     TmrSecond.Stop()
                                 End Sub)
            AddHandler ClsPub_DataFile.Event_SearchOneDataCheck, Sub() ClsRun.Menu("TSMI_PrintOut")
            ClsRun.Replies.Enqueue(DialogResult.Yes)
            ClsRun.Output("2024/05/01", "2024/05/31", 0, False)
            Assert.Equal(0, IntSecond)
        End Using
    End Sub

    <Fact>
    Public Sub Settings_SavedOnChangeAndAtTheEnd()
        Using ClsRun As New UriageForm(True, False, ObjSlips)
            ' Replies are queued before the actions that raise prompts, which take them in order.
            ' With the final Yes on ending, three messages are expected in all.
            ClsRun.Menu("TSMI_InputTxtSize_04")
            ClsRun.Replies.Enqueue(DialogResult.Yes)
            ClsRun.Replies.Enqueue(DialogResult.No)
            ClsRun.Menu("TSMI_Size_Middle")
            ClsRun.Ctl(Of ComboBox)("Cmb_OutStyle").SelectedIndex = 1
            ClsRun.Replies.Enqueue(DialogResult.Yes)
            ClsRun.Menu("TSMI_End")
            Assert.Equal(3, ClsRun.Shown.Count)
            Assert.False(ClsRun.Form.Visible)
            ' The ini file must hold the text size, display size and output style chosen above.
            Dim StrIni() As String = IO.File.ReadAllLines(StrPub_ProgramIniFileName)
            Assert.Contains("InputTextSize=3", StrIni)
            Assert.Contains("DispSize=1", StrIni)
            Assert.Contains("UriagesyuukeiOutStyle=1", StrIni)
        End Using
    End Sub

End Class
