''' <summary>
''' Fills a text box linked to a master table (NSD_PG_Text_LinkInfo) from that table: the typed
''' code is looked up (SearchLinkData), or a record chosen in a help list is taken
''' (SetData_AnyCtrl); the record's code goes into the box (its record number into the box's
''' Tag) and the linked labels show their fields of the record.
''' </summary>
Public Class NSDInputCommon
    Implements IDisposable

    ''' <summary>入力中の伝票・台帳のテーブル</summary>
    Public Property MainTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
    ''' <summary>SetData_AnyCtrl の IntVal_Index が指すテキストボックスの一覧</summary>
    Public Property OneCtrlInfo As NSD_DenpyoDataInfo.NSD_OneTableCtrlInfo

    ''' <summary>
    ''' 入力されたコードを連動テーブルで探す。1件なら書き込んで True。無ければラベルを消し、
    ''' 自動検索ならテキストボックスの一覧（SetDialogForm）を開く。空のコードはラベルを消すだけ。
    ''' </summary>
    Public Function SearchLinkData(ByVal ClsVal_Text As NSDCtrl.NSDTextBox, ByVal IntVal_StyleNo As Integer) As Boolean
        ' Only a text box whose SetLinkInfoObject is an NSD_PG_Text_LinkInfo can be looked up; any
        ' other text box returns False, and its Tag and labels are left as they were.
        Dim ClsLink As NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo = TryCast(ClsVal_Text.SetLinkInfoObject, NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo)
        If ClsLink Is Nothing OrElse ClsVal_Text.SetTextBox Is Nothing Then Return False
        Dim StrCode As String = ClsVal_Text.SetTextBox.Text
        If Not String.IsNullOrEmpty(StrCode) Then
            Dim ClsKeys() As NSDDataFile.NSD_DATA_SearchKeyInfo = Nothing
            Dim ClsFile As NSDDataFile.NSD_DataFileInfo = Mdl_Common.ClsPub_DataFile.GetFileInfo(CInt(ClsLink.IntCls_LinkTableNo))
            ' Only exactly one matching key counts as found. No file info, a failed search, no
            ' match or several matches all fall through to the not-found path below.
            If ClsFile IsNot Nothing AndAlso Mdl_Common.ClsPub_DataFile.GetSearchOneData(ClsFile, 0, StrCode, 2, {NSDDataFile.NSD_DATA_USE_KIND.USE_OK}, ClsKeys) _
               AndAlso ClsKeys IsNot Nothing AndAlso ClsKeys.Length = 1 Then
                ' SetRecord's result is returned as it stands, so a record that cannot be read
                ' returns False and leaves the Tag and labels of the earlier state.
                Return SetRecord(ClsVal_Text, ClsKeys(0).Int64_RecodeNo, ClsLink.IntCls_LinkTableNo)
            End If
        End If
        ' Clearing the Tag keeps it from still holding the record number of an earlier match after
        ' the code has been changed.
        ClsVal_Text.SetTextBox.Tag = Nothing
        ' Passing Nothing as the record blanks every label linked to this table.
        SetLabels(ClsLink, Nothing, ClsLink.IntCls_LinkTableNo)
        ' The list opens only after a non-empty code has failed to match.
        If ClsLink.BlnCls_AutoSearch AndAlso Not String.IsNullOrEmpty(StrCode) Then ClsVal_Text.ShowDialogForm()
        Return False
    End Function

    ''' <summary>一覧で選ばれたレコードを OneCtrlInfo の IntVal_Index 番目のテキストボックスに書き込む</summary>
    Public Function SetData_AnyCtrl(ByVal Int64Val_RecodeNo As Long, ByVal IntVal_TableNo As NSDSystemTable.TableNo, ByVal IntVal_StyleNo As Integer,
                                    ByVal IntVal_Index As Integer, ByVal IntVal_SubIndex As Integer) As Boolean
        ' A missing control list or an index outside the array returns False and changes nothing.
        If OneCtrlInfo Is Nothing OrElse OneCtrlInfo.Cls_TextBox Is Nothing OrElse IntVal_Index < 0 OrElse IntVal_Index >= OneCtrlInfo.Cls_TextBox.Length Then Return False
        Return SetRecord(OneCtrlInfo.Cls_TextBox(IntVal_Index), Int64Val_RecodeNo, IntVal_TableNo)
    End Function

    ''' <summary>
    ''' Both lookup paths end here: the record is read by number, and then the box's text, its Tag
    ''' and its labels are set together.
    ''' </summary>
    Private Function SetRecord(ByVal ClsVal_Text As NSDCtrl.NSDTextBox, ByVal Int64Val_RecodeNo As Long, ByVal IntVal_TableNo As NSDSystemTable.TableNo) As Boolean
        If ClsVal_Text Is Nothing OrElse ClsVal_Text.SetTextBox Is Nothing Then Return False
        Dim ObjRecord As Object = Nothing
        Dim ClsFile As NSDDataFile.NSD_DataFileInfo = Mdl_Common.ClsPub_DataFile.GetFileInfo(CInt(IntVal_TableNo))
        ' If the read fails, the text, Tag and labels stay untouched.
        If ClsFile Is Nothing OrElse Not Mdl_Common.ClsPub_DataFile.Read_DataFile(ObjRecord, 0, ClsFile.FileNo, Int64Val_RecodeNo, Nothing) Then Return False
        ' The shown code is the value of the first field name of the file's first search info,
        ' read from the record by name with late binding, so the record must expose a member with
        ' that exact name.
        ClsVal_Text.SetTextBox.Text = CStr(CallByName(ObjRecord, ClsFile.SearchInfo(0).FieldNames(0), CallType.Get))
        ClsVal_Text.SetTextBox.Tag = Int64Val_RecodeNo
        SetLabels(TryCast(ClsVal_Text.SetLinkInfoObject, NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo), ObjRecord, IntVal_TableNo)
        Return True
    End Function

    ''' <summary>連動ラベル（このテーブルのもの）にレコードの項目を出す。レコード無しなら消す。</summary>
    Private Shared Sub SetLabels(ByVal ClsLink As NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo, ByVal ObjRecord As Object, ByVal IntVal_TableNo As NSDSystemTable.TableNo)
        If ClsLink Is Nothing OrElse ClsLink.Cls_LinkLabelList Is Nothing Then Exit Sub
        For Each ClsLabel As NSD_PG_CtrlInfo.NSD_PG_LINK_LABEL_INFO In ClsLink.Cls_LinkLabelList
            ' Labels linked to a different table are skipped, so filling from one table leaves the
            ' other labels as they were.
            If ClsLabel.Label Is Nothing OrElse ClsLabel.LinkTableNo <> IntVal_TableNo Then Continue For
            ' A Nothing record clears the label; otherwise the named field is read by name and
            ' shown as text.
            ClsLabel.Label.Text = If(ObjRecord Is Nothing, Nothing, CStr(CallByName(ObjRecord, ClsLabel.LinkFieldName, CallType.Get)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the reference to the control list is dropped; the text boxes themselves are not
        ' disposed.
        OneCtrlInfo = Nothing
    End Sub

End Class
