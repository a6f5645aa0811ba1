''' <summary>
''' 台帳（マスター）の一覧画面の共通部分：台帳ファイル（ClsPub_DataFile）のレコードをコードと名称で
''' 一覧にし、選んだ行で OK（ダブルクリック、Enter）。伝票の台帳ボタンで開く画面（SFrm_CustomerMain 等）と
''' 家具営業所一覧（Dialog_KaguEigyousyoList）の元。
''' </summary>
Public Class SFrm_DaityouMain
    Inherits Form

    ''' <summary>
    ''' Protected so derived forms can reach the list. Each row's Tag holds the record number that
    ''' RunOK returns.
    ''' </summary>
    Protected WithEvents Lv_List As New ListView
    Private WithEvents OK_Button As New Button

    ''' <summary>一覧にする台帳（データファイルの無い台帳は空の一覧）</summary>
    Protected IntCls_TableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown

    ''' <summary>伝票入力から開いた（選んだレコードを WriteIDList に返す）</summary>
    Public Property CallDenpyouIn As Boolean
    ''' <summary>他の台帳から開いた（選んだレコードを WriteIDList に返す）</summary>
    Public Property CallOtherIn As Boolean
    ''' <summary>次に開く時、初期データ（InitCustomerInfo 等の0番のコード・名称）の行を選ぶ</summary>
    Public Property SetInitData As Boolean
    ''' <summary>OK で選んだレコードのレコードNo（Long）を加える一覧</summary>
    Public Property WriteIDList As ArrayList

    ''' <summary>
    ''' Backing store for InitCustomerInfo and InitGoodsInfo. Only element 0 is read, for its
    ''' Str_No, when SetInitData is set.
    ''' </summary>
    Protected ObjCls_InitInfo() As Object

    Public Sub New()
        ' RightToLeft flow with Cancel added first places Cancel at the right edge and OK to its
        ' left.
        Dim P_Button As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        ' Cancel closes the dialog through its DialogResult alone. OK has none, so OK_Button_Click
        ' decides whether to close.
        Dim Cancel_Button As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        OK_Button.Text = "OK"
        P_Button.Controls.AddRange(New Control() {Cancel_Button, OK_Button})
        With Lv_List
            .Dock = DockStyle.Fill
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .Columns.Add("コード", 120)
            .Columns.Add("名称", 320)
        End With
        Controls.AddRange(New Control() {Lv_List, P_Button})
        Size = New Size(500, 420)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
    End Sub

    ''' <summary>台帳の全レコード（レコードNo順）。データファイルの無い台帳は空。</summary>
    Friend Shared Function ReadAllRecords(ByVal IntVal_TableNo As NSDSystemTable.TableNo) As SortedList(Of Long, Object)
        ' Every early exit returns this empty list, so a table without a data file simply shows no
        ' rows.
        Dim ClsList As New SortedList(Of Long, Object)
        If Mdl_Common.ClsPub_DataFile Is Nothing Then Return ClsList
        Dim ClsInfo As NSDDataFile.NSD_DataFileInfo = Mdl_Common.ClsPub_DataFile.GetFileInfo(CInt(IntVal_TableNo))
        If ClsInfo Is Nothing Then Return ClsList
        Dim ClsKeys() As NSDDataFile.NSD_DATA_SearchKeyInfo = Nothing
        Dim ClsArg As New NSDDataFile.NSD_SEARCH_ARGUMENT_INFO With {.Cls_FileInfo = ClsInfo, .StrCls_StartKey = New String() {}}
        ' Search keys are collected with an empty start key and no field names. A False result
        ' also yields the empty list.
        If Not Mdl_Common.ClsPub_DataFile.GetInputSearchKeyData(ClsArg, New NSDDataFile.NSD_SEARCH_GET_STYLE() {}, Nothing,
                New NSDDataFile.NSD_SEARCH_DATA_NAME_INFO With {.FieldNames = New String() {}}, 0, ClsKeys, 0,
                NSDDataFile.NSD_SEARCH_GET_STYLE_LARGE_SAMLL.STYLE_SMALL, False) Then Return ClsList
        For Each ClsKey As NSDDataFile.NSD_DATA_SearchKeyInfo In ClsKeys
            Dim ObjData As Object = Nothing
            ' A record that fails to read is skipped. Keying by record number keeps the rows in
            ' record-number order.
            If Mdl_Common.ClsPub_DataFile.Read_DataFile(ObjData, 0, ClsInfo.FileNo, ClsKey.Int64_RecodeNo, Nothing) Then ClsList(ClsKey.Int64_RecodeNo) = ObjData
        Next
        Return ClsList
    End Function

    ''' <summary>行データのフィールドの文字列（無ければ空文字）</summary>
    Friend Shared Function GetFieldText(ByVal ObjVal_Data As Object, ByVal StrVal_Field As String) As String
        If ObjVal_Data Is Nothing Then Return ""
        ' Looks up a public field by name through reflection. A missing field, or a property of
        ' the same name, gives "".
        Dim ClsField As Reflection.FieldInfo = ObjVal_Data.GetType().GetField(StrVal_Field)
        If ClsField Is Nothing Then Return ""
        Return Convert.ToString(ClsField.GetValue(ObjVal_Data))
    End Function

    ''' <summary>一覧に1行加える。BlnVal_Select なら選んで見える所に出す。</summary>
    Protected Sub AddRow(ByVal StrVal_Code As String, ByVal StrVal_Name As String, ByVal ObjVal_Tag As Object, ByVal BlnVal_Select As Boolean)
        Dim ClsItem As ListViewItem = Lv_List.Items.Add(StrVal_Code)
        ClsItem.SubItems.Add(StrVal_Name)
        ' The record number is stored as the Tag, and RunOK converts it back with CLng.
        ClsItem.Tag = ObjVal_Tag
        If BlnVal_Select Then
            ClsItem.Selected = True
            ClsItem.EnsureVisible()
        End If
    End Sub

    ''' <summary>一覧を作る：台帳のレコードのコード（Str_No）と名称（Str_Name）。初期データのコードの行を選ぶ。</summary>
    Protected Overridable Sub LoadRows()
        Dim StrInitCode As String = ""
        ' SetInitData is one-shot. It is cleared on the next line, so later loads do not reselect
        ' the initial row.
        If SetInitData AndAlso ObjCls_InitInfo IsNot Nothing AndAlso ObjCls_InitInfo.Length > 0 Then StrInitCode = GetFieldText(ObjCls_InitInfo(0), "Str_No")
        SetInitData = False
        For Each ClsRec As KeyValuePair(Of Long, Object) In ReadAllRecords(IntCls_TableNo)
            Dim StrCode As String = GetFieldText(ClsRec.Value, "Str_No")
            ' An empty initial code selects nothing. Otherwise the row whose Str_No equals that
            ' code is selected and scrolled into view.
            AddRow(StrCode, GetFieldText(ClsRec.Value, "Str_Name"), ClsRec.Key, StrInitCode.Length <> 0 AndAlso StrCode = StrInitCode)
        Next
    End Sub

    ''' <summary>OK：選んだ行のレコードNo を WriteIDList に加える（伝票・他の台帳から開いた時）</summary>
    Protected Overridable Sub RunOK(ByVal ClsVal_Item As ListViewItem)
        ' Opened from neither a slip nor another ledger, OK returns nothing and only closes the
        ' form.
        If (CallDenpyouIn OrElse CallOtherIn) AndAlso WriteIDList IsNot Nothing Then WriteIDList.Add(CLng(ClsVal_Item.Tag))
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Lv_List.Items.Clear()
        ' Rows are built before MyBase.OnLoad, so Load handlers already see a filled list.
        ' Clearing first keeps a reopened form from doubling its rows.
        LoadRows()
        MyBase.OnLoad(e)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click, Lv_List.DoubleClick
        ' With no row selected, OK and double-click do nothing and the form stays open.
        If Lv_List.SelectedItems.Count = 0 Then Exit Sub
        RunOK(Lv_List.SelectedItems(0))
        ' Setting DialogResult closes the modal form.
        DialogResult = DialogResult.OK
    End Sub

End Class

''' <summary>取引先台帳。InitCustomerInfo：伝票の取引先（0番は共通情報、InitCustomerTableNo と対）</summary>
Public Class SFrm_CustomerMain
    Inherits SFrm_DaityouMain

    Public Property InitCustomerInfo As Object()
        Get
            ' Reads and writes the shared base field that LoadRows uses for the initial row.
            Return ObjCls_InitInfo
        End Get
        Set(ByVal value As Object())
            ObjCls_InitInfo = value
        End Set
    End Property
    Public Property InitCustomerTableNo As NSDSystemTable.TableNo()

    Public Sub New()
        IntCls_TableNo = NSDSystemTable.TableNo.Tbl_CustomerCommonInfo
        Text = "取引先台帳"
    End Sub
End Class

''' <summary>商品台帳。InitGoodsInfo：伝票の明細行の商品（0番は共通情報、InitGoodsTableNo と対）</summary>
Public Class SFrm_GoodsMain
    Inherits SFrm_DaityouMain

    Public Property InitGoodsInfo As Object()
        Get
            Return ObjCls_InitInfo
        End Get
        Set(ByVal value As Object())
            ObjCls_InitInfo = value
        End Set
    End Property
    Public Property InitGoodsTableNo As NSDSystemTable.TableNo()

    Public Sub New()
        IntCls_TableNo = NSDSystemTable.TableNo.Tbl_GoodsCommonInfo
        Text = "商品台帳"
    End Sub

    ''' <summary>OK：商品は選んだ行のレコードNo を0番に持つ配列で返す（伝票の SetDenpyou_GoodsID が (0) で読む）</summary>
    Protected Overrides Sub RunOK(ByVal ClsVal_Item As ListViewItem)
        ' Unlike the base, which adds a bare Long, each entry here is a one-element Long array.
        If (CallDenpyouIn OrElse CallOtherIn) AndAlso WriteIDList IsNot Nothing Then WriteIDList.Add(New Long() {CLng(ClsVal_Item.Tag)})
    End Sub
End Class

''' <summary>お届け先台帳。CustomerRecodeNo：伝票の取引先のレコードNo（題名にその取引先を出す）</summary>
Public Class SFrm_ReceiveMain
    Inherits SFrm_DaityouMain

    Public Property CustomerRecodeNo As Long

    Public Sub New()
        ' The title is set in LoadRows, not here.
        IntCls_TableNo = NSDSystemTable.TableNo.Tbl_OtodokeInfo
    End Sub

    Protected Overrides Sub LoadRows()
        Dim ObjCustomer As Object = Nothing
        ' The title is reset on every load, so the customer suffix does not pile up when the form
        ' is shown again.
        Text = "お届け先台帳"
        ' Record number 0 means no customer. The suffix is added only when that customer record
        ' can be read.
        If CustomerRecodeNo <> 0 AndAlso Mdl_Common.ClsPub_DataFile IsNot Nothing AndAlso
           Mdl_Common.ClsPub_DataFile.Read_DataFile(ObjCustomer, 0, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, CustomerRecodeNo, Nothing) Then
            Text &= " [" & GetFieldText(ObjCustomer, "Str_No") & " " & GetFieldText(ObjCustomer, "Str_Name") & "]"
        End If
        MyBase.LoadRows()
    End Sub
End Class

''' <summary>単価台帳</summary>
Public Class SFrm_Tanka
    Inherits SFrm_DaityouMain

    Public Sub New()
        IntCls_TableNo = NSDSystemTable.TableNo.Tbl_Tanka
        Text = "単価台帳"
    End Sub
End Class

''' <summary>担当者台帳</summary>
Public Class SFrm_TantousyaMain
    Inherits SFrm_DaityouMain

    Public Sub New()
        IntCls_TableNo = NSDSystemTable.TableNo.Tbl_Tantousya
        Text = "担当者台帳"
    End Sub
End Class
