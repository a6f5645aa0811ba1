Partial Public Class NSDDataFile

    ''' <summary>レコードの索引フィールドの検索キー(利用区分2桁+値)</summary>
    Private Shared Function GetRecordKey(ByVal ObjVal_Data As Object, ByVal StrVal_FieldName As String) As String
        ' The key is the two-digit use kind followed by the field value. For example, use kind 1
        ' and value 42 give "0142". When the field is missing or Nothing, the key is just the two
        ' digits.
        Dim ClsType As Type = ObjVal_Data.GetType()
        Dim ClsUseKind As Reflection.FieldInfo = ClsType.GetField(StrCst_UseKindField)
        Dim StrKey As String = "00"
        ' The "00" format gives 5 as "05"; a value of 100 or more would take three digits.
        If ClsUseKind IsNot Nothing Then StrKey = CInt(ClsUseKind.GetValue(ObjVal_Data)).ToString("00")
        Dim ClsField As Reflection.FieldInfo = ClsType.GetField(StrVal_FieldName)
        Dim ObjVal As Object = If(ClsField Is Nothing, Nothing, ClsField.GetValue(ObjVal_Data))
        If TypeOf ObjVal Is Date Then
            ' Dates are keyed to the day only, so records differing only in time compare equal.
            StrKey &= CDate(ObjVal).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        ElseIf ObjVal IsNot Nothing Then
            ' Other values go through FormatValue, which uses invariant culture, with enums
            ' written as integers.
            StrKey &= FormatValue(ObjVal)
        End If
        Return StrKey
    End Function

    ''' <summary>検索キーのデータクラス: 索引フィールドの検索キー(SearchData(0))を並べたもの</summary>
    Public Function SetDataClassSearchKeyData(ByVal ClsVal_FileInfo As NSD_DataFileInfo, ByVal ClsVal_Keys As NSD_SEARCH_KEY_FIELDS_INFO) As Object
        Dim StrKeys(ClsVal_Keys.Item.Length - 1) As String
        For IntLoopCnt As Integer = 0 To StrKeys.Length - 1
            ' Fields without SearchData stay Nothing, and only the first search value of each
            ' field is used. A Nothing entry in an end key disables the end check for that field.
            If ClsVal_Keys.Item(IntLoopCnt).SearchData IsNot Nothing Then StrKeys(IntLoopCnt) = ClsVal_Keys.Item(IntLoopCnt).SearchData(0)
        Next
        Return StrKeys
    End Function

    ''' <summary>検索の引数(開始キー、終了キー(Nothing で無し))</summary>
    Public Function GetArgumentInfo(ByVal ClsVal_FileInfo As NSD_DataFileInfo, ByVal IntVal_SearchInfoNo As Integer, ByVal IntVal_Reserve As Integer,
                                    ByVal ObjVal_StartKey As Object, ByVal ClsVal_SearchInfo As NSD_SEARCH_DATA_NAME_INFO,
                                    Optional ByVal ObjVal_EndKey As Object = Nothing, Optional ByVal IntVal_Reserve2 As Integer = -1) As NSD_SEARCH_ARGUMENT_INFO
        ' The keys are cast to String(), so they must be string arrays, such as those from
        ' SetDataClassSearchKeyData; anything else throws InvalidCastException. Passing Nothing as
        ' the end key leaves StrCls_EndKey Nothing.
        Return New NSD_SEARCH_ARGUMENT_INFO With {.Cls_FileInfo = ClsVal_FileInfo, .Int_SearchInfoNo = IntVal_SearchInfoNo,
                                                  .StrCls_StartKey = CType(ObjVal_StartKey, String()), .StrCls_EndKey = CType(ObjVal_EndKey, String())}
    End Function

    Private Shared Function IsKeyMatch(ByVal StrVal_Key As String, ByVal StrVal_Cond As String, ByVal IntVal_Style As NSD_SEARCH_GET_STYLE) As Boolean
        ' The comparison is ordinal and text-based, so numbers are not compared as numbers: "0110"
        ' is less than "019", which puts 10 before 9. A Nothing condition counts as "". Since
        ' every key has at least two characters, GET_GT_EQUAL against Nothing matches every key.
        Dim IntCmp As Integer = String.CompareOrdinal(StrVal_Key, If(StrVal_Cond, ""))
        Select Case IntVal_Style
            Case NSD_SEARCH_GET_STYLE.GET_EQUAL : Return IntCmp = 0
            Case NSD_SEARCH_GET_STYLE.GET_GT_EQUAL : Return IntCmp >= 0
            ' Any style other than the first two, including GET_LT_EQUAL, means less than or
            ' equal.
            Case Else : Return IntCmp <= 0
        End Select
    End Function

    ''' <summary>
    ''' 索引のキーが条件(開始キーと取得条件、終了キーと終了条件)に合うレコードを探し、
    ''' キー順(LARGE は逆順)に ClsRef_KeyList に入れる。IntVal_MaxCount が0なら全件。
    ''' 1件毎に Event_SearchOneDataCheck を起こし、中止されたら False
    ''' </summary>
    Public Function GetInputSearchKeyData(ByVal ClsVal_Arg As NSD_SEARCH_ARGUMENT_INFO, ByVal IntVal_GetStyle() As NSD_SEARCH_GET_STYLE,
                                          ByVal IntVal_EndStyle() As NSD_SEARCH_GET_STYLE, ByVal ClsVal_SearchInfo As NSD_SEARCH_DATA_NAME_INFO,
                                          ByVal IntVal_SearchInfoNo As Integer, ByRef ClsRef_KeyList() As NSD_DATA_SearchKeyInfo,
                                          ByVal IntVal_MaxCount As Integer, ByVal IntVal_Order As NSD_SEARCH_GET_STYLE_LARGE_SAMLL,
                                          Optional ByVal BlnVal_Event As Boolean = True) As Boolean
        ' The flag is reset at the start, so a stop requested before the search has no effect.
        SearchStop = False
        ' The key list stays Nothing unless the whole search completes.
        ClsRef_KeyList = Nothing
        Try
            Dim StrFields() As String = ClsVal_SearchInfo.FieldNames
            Dim ClsHits As New List(Of NSD_DATA_SearchKeyInfo)
            ' The search scans every cached record in file order; the index number only decides
            ' which fields are compared.
            For Each ClsRec As NSD_Record In GetCache(ClsVal_Arg.Cls_FileInfo.FileNo).Cls_Records
                If BlnVal_Event Then
                    Dim ClsCheck As New NSD_SEARCH_ONE_DATA_CHECK_INFO With {.Int64_RecodeNo = ClsRec.Int64_RecodeNo}
                    RaiseEvent Event_SearchOneDataCheck(Me, ClsCheck)
                    ' A handler can stop the search by setting Bln_Stop, or by setting the public
                    ' SearchStop field directly.
                    If ClsCheck.Bln_Stop Then SearchStop = True
                End If
                If SearchStop Then Return False
                Dim StrKeys(StrFields.Length - 1) As String
                Dim BlnMatch As Boolean = True
                For IntLoopCnt As Integer = 0 To StrFields.Length - 1
                    StrKeys(IntLoopCnt) = GetRecordKey(ClsRec.Obj_Data, StrFields(IntLoopCnt))
                    ' Every field must pass its start condition, so StrCls_StartKey and
                    ' IntVal_GetStyle need an entry for each field. The end condition is checked
                    ' only where the end key array and its element are both present.
                    If Not IsKeyMatch(StrKeys(IntLoopCnt), ClsVal_Arg.StrCls_StartKey(IntLoopCnt), IntVal_GetStyle(IntLoopCnt)) OrElse
                       (ClsVal_Arg.StrCls_EndKey IsNot Nothing AndAlso ClsVal_Arg.StrCls_EndKey(IntLoopCnt) IsNot Nothing AndAlso
                        Not IsKeyMatch(StrKeys(IntLoopCnt), ClsVal_Arg.StrCls_EndKey(IntLoopCnt), IntVal_EndStyle(IntLoopCnt))) Then
                        BlnMatch = False
                        Exit For
                    End If
                Next
                If BlnMatch Then ClsHits.Add(New NSD_DATA_SearchKeyInfo With {.Int64_RecodeNo = ClsRec.Int64_RecodeNo, .StrCls_Key = StrKeys})
            Next
            ' Hits are sorted by their field keys joined with tabs. A tab sorts below printable
            ' characters, so "01A" with a next field "x" comes before "01AB".
            ClsHits.Sort(Function(a, b) String.CompareOrdinal(String.Join(vbTab, a.StrCls_Key), String.Join(vbTab, b.StrCls_Key)))
            If IntVal_Order = NSD_SEARCH_GET_STYLE_LARGE_SAMLL.STYLE_LARGE Then ClsHits.Reverse()
            ' The count limit is applied after ordering. With LARGE order and a limit of 3, the
            ' three largest keys are kept.
            If IntVal_MaxCount > 0 AndAlso ClsHits.Count > IntVal_MaxCount Then ClsHits.RemoveRange(IntVal_MaxCount, ClsHits.Count - IntVal_MaxCount)
            For Each ClsHit As NSD_DATA_SearchKeyInfo In ClsHits
                ' The second event is raised only for the hits that survive; a handler that sets
                ' SearchStop makes the call return False.
                If BlnVal_Event Then RaiseEvent Event_SearchGetOneData(Me, ClsHit)
                If SearchStop Then Return False
            Next
            ClsRef_KeyList = ClsHits.ToArray()
            SetSuccess()
            Return True
        Catch ex As Exception
            ErrNo = NSD_DATAFILE_ERROR_NO.ERR_FILE
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 索引 IntVal_SearchInfoNo の先頭フィールドが値に等しいレコードを探す(利用区分は ClsVal_UseKind のどれか)
    ''' </summary>
    Public Function GetSearchOneData(ByVal ClsVal_FileInfo As NSD_DataFileInfo, ByVal IntVal_SearchInfoNo As Integer, ByVal StrVal_Data As String,
                                     ByVal IntVal_MaxCount As Integer, ByVal ClsVal_UseKind() As NSD_DATA_USE_KIND,
                                     ByRef ClsRef_KeyList() As NSD_DATA_SearchKeyInfo) As Boolean
        Dim ClsAll As New List(Of NSD_DATA_SearchKeyInfo)
        ' Only the first field of the chosen index is searched.
        Dim ClsSearchInfo As New NSD_SEARCH_DATA_NAME_INFO With {.FieldNames = New String() {ClsVal_FileInfo.SearchInfo(IntVal_SearchInfoNo).FieldNames(0)}}
        For Each IntUseKind As NSD_DATA_USE_KIND In ClsVal_UseKind
            Dim ClsArg As New NSD_SEARCH_ARGUMENT_INFO With {.Cls_FileInfo = ClsVal_FileInfo, .Int_SearchInfoNo = IntVal_SearchInfoNo,
                                                            .StrCls_StartKey = New String() {CInt(IntUseKind).ToString("00") & StrVal_Data}}
            Dim ClsHits() As NSD_DATA_SearchKeyInfo = Nothing
            ' Events are off here. IntVal_MaxCount applies separately to each use kind, so the
            ' total can reach the count times the number of kinds.
            If Not GetInputSearchKeyData(ClsArg, New NSD_SEARCH_GET_STYLE() {NSD_SEARCH_GET_STYLE.GET_EQUAL}, Nothing, ClsSearchInfo,
                                         IntVal_SearchInfoNo, ClsHits, IntVal_MaxCount, NSD_SEARCH_GET_STYLE_LARGE_SAMLL.STYLE_SMALL, False) Then Return False
            ' Results are concatenated in the order of ClsVal_UseKind and are not sorted again.
            ClsAll.AddRange(ClsHits)
        Next
        ' An empty ClsVal_UseKind gives an empty array and True. On failure the output parameter
        ' is left unchanged.
        ClsRef_KeyList = ClsAll.ToArray()
        Return True
    End Function

End Class
