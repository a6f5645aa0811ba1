Imports Xunit
Imports BrineTix

' The forms of these tests share one display: xunit must not run two test classes' forms at once (Mono's drawing crashed).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>002 の読込・訂正・取込の仕事</summary>
Public Class ReadImportTest
    Implements IDisposable

    ''' <summary>
    ''' xunit creates a new instance for each test, so each test gets its own GUID-named folder,
    ''' which Dispose removes.
    ''' </summary>
    Private ReadOnly StrFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ReadImportTest_" & Guid.NewGuid().ToString("N"))

    Private Function NewFolder() As String
        ' CreateDirectory also succeeds when the folder already exists, and it returns the full
        ' path.
        Return IO.Directory.CreateDirectory(StrFolder).FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If IO.Directory.Exists(StrFolder) Then IO.Directory.Delete(StrFolder, True)
    End Sub

    ''' <summary>システムデータ（出荷時の台帳）の写しを ClsPub_DataFile にする</summary>
    Private Function UseShippedData() As String
        ' This is the same path as the field; the shipped register files are copied straight into
        ' it.
        Dim StrFolder As String = NewFolder()
        For Each StrFile As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SystemData"))
            IO.File.Copy(StrFile, IO.Path.Combine(StrFolder, IO.Path.GetFileName(StrFile)))
        Next
        Mdl_Common.ClsPub_DataFile = New NSDDataFile(StrFolder)
        Return StrFolder
    End Function

    <Fact>
    Public Sub CustomerRegisterOpensOnTheSlipsCustomerAndReturnsItsRecordNo()
        UseShippedData()
        Using Frm As New SFrm_CustomerMain
            Frm.CallDenpyouIn = True
            Frm.SetInitData = True
            ' The customer form starts from customer number 2001. Accepting leaves record number
            ' 3, as a Long, in WriteIDList.
            Frm.InitCustomerInfo = {New NSDSystemTable.NSDTbl_CustomerCommonInfo With {.Str_No = "2001"}}
            Frm.WriteIDList = New ArrayList
            Frm.Show()
            Frm.AcceptButton.PerformClick()
            Assert.Equal({3L}, Frm.WriteIDList.Cast(Of Long))
        End Using
    End Sub

    <Fact>
    Public Sub FurnitureBranchListGivesThePickedBranch()
        Dim StrFolder As String = NewFolder()
        IO.File.WriteAllLines(IO.Path.Combine(StrFolder, "Tbl_CustomerKaguInfo.txt"), {
            "1" & vbTab & "1" & vbTab & "NSDTbl_CustomerKaguInfo" & vbTab & "Str_EigyousyoCode=E01" & vbTab & "Str_EigyousyoName=本社",
            "2" & vbTab & "1" & vbTab & "NSDTbl_CustomerKaguInfo" & vbTab & "Str_EigyousyoCode=E02" & vbTab & "Str_EigyousyoName=横浜営業所",
            "3" & vbTab & "1" & vbTab & "NSDTbl_CustomerKaguInfo" & vbTab & "Str_EigyousyoCode=E01" & vbTab & "Str_EigyousyoName=本社"}, Text.Encoding.UTF8)
        Mdl_Common.ClsPub_DataFile = New NSDDataFile(StrFolder)
        Dim TxtName As New TextBox
        ' Three branch records hold E01 twice, and the code text box already holds E02.
        Using TxtCode As New TextBox With {.Text = "E02"}, Dlg As New Dialog_KaguEigyousyoList
            Dlg.KaguInfo = New Dialog_KaguEigyousyoList.NSD_Customer_Kagu_EigyousyoInfo
            Dlg.CodeTextBox = New NSDCtrl.NSDTextBox With {.SetTextBox = TxtCode, .SetOtherTextBoxs = {TxtName}}
            ' The value -2 shows whether the result event fired at all.
            Dim IntPicked As Integer = -2
            AddHandler Dlg.KaguEigyousyoListResult, Sub(sender, e) IntPicked = e
            Dlg.Show()
            Dlg.AcceptButton.PerformClick()
            ' Duplicate codes are listed once, in order of first appearance. E02 is therefore at
            ' index 1, and that index comes back through the event.
            Assert.Equal({"E01", "E02"}, Dlg.KaguInfo.Cls_KaguTableInfo.Str_EigyousyoCodes)
            Assert.Equal(1, IntPicked)
            Assert.Equal("横浜営業所", Dlg.KaguInfo.Cls_KaguTableInfo.Str_EigyousyoNames(Dlg.SelectIndex))
            Assert.Same(TxtName, Dlg.NameTextBox.SetTextBox)
        End Using
    End Sub

End Class
