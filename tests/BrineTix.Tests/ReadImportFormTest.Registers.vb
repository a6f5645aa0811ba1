Imports Xunit
Imports BrineTix
Imports NSD_DenpyoDataInfo

''' <summary>読んだ伝票の得意先・商品コードの欄と台帳登録画面</summary>
Partial Public Class ReadImportFormTest

    ''' <summary>百貨店コード（取込コード）で得意先を、A欄（取込コード）で商品を照合して読む</summary>
    Private Shared Function ReadMatching(ByVal Frm As SFrm_UriageGetMain, ByVal StrFolder As String, ByVal ParamArray StrLines() As String) As NSD_DenpyouKindCtrlInfo
        ' Returns the slip kind the form is showing; the CSV settings changed on it below take
        ' effect in the read that follows.
        Dim ClsKind As NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
        ClsKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Hyakaten01 = NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode_Torikomi
        ClsKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerGroupNo = 1
        Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.csv")
        IO.File.WriteAllLines(StrFile, StrLines)
        ' BlnVal_Match:=True makes the read match customer and goods codes by the settings above.
        ReadWithMyLayout(Frm, StrFolder, False, {StrFile}, BlnVal_Match:=True)
        Return ClsKind
    End Function

    ''' <summary>表示中の伝票の得意先コードと各明細の商品コード</summary>
    Private Shared Function Codes(ByVal ClsKind As NSD_DenpyouKindCtrlInfo) As String
        ' Joins the customer code, a bar, and the goods codes of the boxes that are not empty.
        ' Blank line boxes are dropped, so the result looks like "1001|A001 A002".
        Return ClsKind.Cls_TextBoxCustomer.SetTextBox.Text & "|" &
            String.Join(" ", ClsKind.Cls_GoodsIDTextBoxList.Cast(Of NSDCtrl.NSDTextBox).Select(Function(t) t.SetTextBox.Text).Where(Function(s) s <> ""))
    End Function

    ''' <summary>ClsVal_Run の間に開いた台帳登録画面の「題名:コード,…」を返し、StrVal_Pick のコードの行を選んで OK（無ければキャンセル）</summary>
    Private Shared Function Picking(ByVal StrVal_Pick As String, ByVal ClsVal_Run As Action) As List(Of String)
        Dim StrShown As New List(Of String)
        WhileOpen(Function(f) TypeOf f Is SFrm_DaityouMain,
                  Sub(ClsForm)
                      ' Single throws unless the register window has exactly one ListView.
                      Dim ClsList As ListView = ClsForm.Controls.OfType(Of ListView).Single()
                      StrShown.Add(ClsForm.Text & ":" & String.Join(",", ClsList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
                      ' The pick compares the row text exactly; with no row matching, the window
                      ' is cancelled instead.
                      Dim ClsItem As ListViewItem = ClsList.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.Text = StrVal_Pick)
                      If ClsItem Is Nothing Then
                          ClsForm.CancelButton.PerformClick()
                      Else
                          ClsItem.Selected = True
                          ClsForm.AcceptButton.PerformClick()
                      End If
                  End Sub, ClsVal_Run)
        Return StrShown
    End Function

    ''' <summary>ボックスで F1（一覧キー）を押す</summary>
    Private Shared Sub PressF1(ByVal Txt As TextBox)
        ' OnPreviewKeyDown is protected, so it is called by reflection. This raises PreviewKeyDown
        ' as if F1 had been pressed, without focus or real key input.
        GetType(Control).GetMethod("OnPreviewKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Txt, {New PreviewKeyDownEventArgs(Keys.F1)})
    End Sub

    <Fact>
    Public Sub ReadSlipsShowTheirCustomerAndGoodsCodes()
        WithForm(Sub(Frm, StrFolder)
                     ' The first two lines share slip 101 and the third is slip 102, so two slips
                     ' are read.
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = ReadMatching(Frm, StrFolder, "101,9001,2,100,2026/12/15", "101,9002,3,50,2026/12/15", "102,9002,1,800,2026/12/15")
                     Assert.Equal("1001|A001 A002", Codes(ClsKind))
                     Assert.Equal("丸越本店", ClsKind.Cls_TextBoxCustomerName.SetTextBox.Text)
                     Assert.True(ClsKind.Cls_TextBoxCustomer.SetTextBox.Visible AndAlso CType(ClsKind.Cls_GoodsIDTextBoxList(0), NSDCtrl.NSDTextBox).SetTextBox.Visible)
                     ' 得意先の見つかった伝票の表示は最後まで行く（読込ファイル名）
                     Assert.EndsWith("slips.csv", CType(GetValue(Frm, "Cls_ClsTextBox_ReadFileName"), NSDCtrl.NSDTextBox).SetTextBox.Text)
                     ' Moves to the next slip, 102, which has one line.
                     CType(GetValue(Frm, "Btn_DRight"), Button).PerformClick()
                     Assert.Equal("1002|A002", Codes(ClsKind))
                 End Sub)
    End Sub

    <Fact>
    Public Sub RegisterButtonsAndF1GiveTheFreeTiersMessage()
        WithForm(Sub(Frm, StrFolder)
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
                     Dim ClsGoods As NSDCtrl.NSDTextBox = CType(ClsKind.Cls_GoodsIDTextBoxList(0), NSDCtrl.NSDTextBox)
                     Dim StrShown As List(Of String) = Answering(Frm, DialogResult.OK, Sub()
                                                                                            CType(GetValue(Frm, "Btn_Write_Customer"), Button).PerformClick()
                                                                                            CType(GetValue(Frm, "Btn_Help_Customer"), Button).PerformClick()
                                                                                            CType(ClsGoods.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo).Cls_Button.PerformClick()
                                                                                            PressF1(ClsKind.Cls_TextBoxCustomer.SetTextBox)
                                                                                            PressF1(ClsGoods.SetTextBox)
                                                                                        End Sub)
                     ' Five is one message for each of the five actions run inside Answering.
                     Assert.Equal(5, StrShown.Count)
                     Assert.All(StrShown, Sub(s) Assert.StartsWith("現在の使用ライセンスでは、他の台帳登録機能は使えません。", s))
                 End Sub)
    End Sub

    <Fact>
    Public Sub BehindTheGateTheRegistersListTheirRecordsAndThePicksLandInTheSlip()
        WithForm(Sub(Frm, StrFolder)
                     ' Set for this test only; Finally puts it back to 0, so other tests run with
                     ' the usual value.
                     Mdl_ProgramRegKeyCheck.ClsPub_PG_RUN_INFO.Int32_Priority01 = 2
                     Try
                         ' 得意先 103 と商品 9003 は台帳に無い
                         Dim ClsKind As NSD_DenpyouKindCtrlInfo = ReadMatching(Frm, StrFolder, "103,9003,2,100,2026/12/15", "103,9001,1,100,2026/12/15")
                         ' Customer 103 is not found, so its box is empty; goods 9003 leaves an
                         ' empty box that Codes drops, and 9001 shows as A001.
                         Assert.Equal("|A001", Codes(ClsKind))
                         ' 商品 9003 はあとから（他の台帳登録で）加わった
                         IO.File.AppendAllLines(IO.Path.Combine(StrFolder, "data", "Tbl_GoodsCommonInfo.txt"), {"5" & vbTab & "1" & vbTab & "NSDTbl_GoodsCommonInfo" & vbTab & "Int_UseKind=1" & vbTab & "Str_No=A003" & vbTab & "Str_Name=バスタオル" & vbTab & "Int64_LinkDataID=0,3"})
                         IO.File.AppendAllLines(IO.Path.Combine(StrFolder, "data", "Tbl_GoodsHyakaten1Info.txt"), {"3" & vbTab & "1" & vbTab & "NSDTbl_GoodsHyakaten1Info" & vbTab & "Str_No=A003" & vbTab & "Int64_LinkDataParentID=5" & vbTab & "Str_DGetCode=9003"})
                         Dim ClsGoods As NSDCtrl.NSDTextBox = CType(ClsKind.Cls_GoodsIDTextBoxList(0), NSDCtrl.NSDTextBox)
                         Assert.Equal({"取引先台帳:1001,1002,2001,2002"}, Picking("1002", Sub() CType(GetValue(Frm, "Btn_Help_Customer"), Button).PerformClick()))
                         ' F1 on the first line's goods box, empty until now; picking A003 fills
                         ' it, which gives "1002|A003 A001".
                         Assert.Equal({"商品台帳:A001,A002,B001,C001,A003"}, Picking("A003", Sub() PressF1(ClsGoods.SetTextBox)))
                         Assert.Equal("1002|A003 A001", Codes(ClsKind))
                     Finally
                         Mdl_ProgramRegKeyCheck.ClsPub_PG_RUN_INFO.Int32_Priority01 = 0
                     End Try
                 End Sub)
    End Sub

End Class
