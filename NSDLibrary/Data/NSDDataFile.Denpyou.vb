Partial Public Class NSDDataFile

    ''' <summary>
    ''' Stores the string into the public field named StrVal_Field, found by reflection. An empty
    ''' field name, or a name the object's class lacks, does nothing, so optional field names in the
    ''' style info can be left empty. The field must accept a String; if it does not, SetValue
    ''' throws, and Write_DenpyouFile turns that into ERR_FILE.
    ''' </summary>
    Private Shared Sub SetFieldText(ByVal ObjVal_Data As Object, ByVal StrVal_Field As String, ByVal StrVal As String)
        If String.IsNullOrEmpty(StrVal_Field) Then Exit Sub
        Dim ClsField As Reflection.FieldInfo = ObjVal_Data.GetType().GetField(StrVal_Field)
        If ClsField IsNot Nothing Then ClsField.SetValue(ObjVal_Data, StrVal)
    End Sub

    ''' <summary>
    ''' Reads the public field named StrVal_Field and converts it with CStr. It returns Nothing when
    ''' the name is empty or the class has no such field, so callers treat Nothing like an unset
    ''' value.
    ''' </summary>
    Private Shared Function GetFieldText(ByVal ObjVal_Data As Object, ByVal StrVal_Field As String) As String
        If String.IsNullOrEmpty(StrVal_Field) Then Return Nothing
        Dim ClsField As Reflection.FieldInfo = ObjVal_Data.GetType().GetField(StrVal_Field)
        If ClsField Is Nothing Then Return Nothing
        Return CStr(ClsField.GetValue(ObjVal_Data))
    End Function

    ''' <summary>次の自社伝票番号: 既存の番号の最大+1(年月毎なら同じ年月の伝票の中で)</summary>
    Private Shared Function GetNextDenpyouNo(ByVal ClsList As List(Of NSD_Record), ByVal ClsVal_Info As NSD_DENPYOU_DATA_STYLE_INFO, ByVal ObjVal_Header As Object) As Long
        ' Starting from 0 means an empty file, or one with no numeric numbers, gives 1.
        Dim Int64Max As Long = 0
        Dim StrYM As String = Nothing
        ' With year-month numbering, the header's search key is cut to 9 characters. That is the
        ' two-digit use kind plus "yyyy/MM" from GetRecordKey's "yyyy/MM/dd". Because the use kind
        ' is part of the prefix, headers with different use kinds are numbered separately.
        If ClsVal_Info.Int_DenpyouNoStyle <> 0 Then StrYM = Left(GetRecordKey(ObjVal_Header, ClsVal_Info.Str_DenpyouNoStyleYMField), 9)
        For Each ClsRec As NSD_Record In ClsList
            ' Only headers whose 9-character prefix matches the new header take part in the
            ' maximum. With style 0, StrYM stays Nothing and every header counts.
            If StrYM IsNot Nothing AndAlso Left(GetRecordKey(ClsRec.Obj_Data, ClsVal_Info.Str_DenpyouNoStyleYMField), 9) <> StrYM Then Continue For
            Dim Int64No As Long
            ' Numbers that are empty or not numeric are skipped. For example, existing numbers
            ' "3", "7" and "abc" give a maximum of 7, so the result is 8.
            If Long.TryParse(GetFieldText(ClsRec.Obj_Data, ClsVal_Info.Str_DenpyouNoField), Int64No) Then Int64Max = Math.Max(Int64Max, Int64No)
        Next
        Return Int64Max + 1
    End Function

    ''' <summary>
    ''' 伝票(ヘッダー1件と明細)を書き込む。ヘッダーのレコードNoが0なら新規(自社伝票番号を採番)、
    ''' それ以外は更新(変更回数が違えば ERR_CHANGED で書かない)。明細にはヘッダーのID を入れ、
    ''' 明細が減ったときは残りの明細レコードを消す。書込後のレコードNoを ClsRef_Info に返す。
    ''' </summary>
    Public Function Write_DenpyouFile(ByRef ClsRef_Info As NSD_DENPYOU_DATA_STYLE_INFO, ByVal IntVal_TableNo As Integer) As Boolean
        Try
            With ClsRef_Info
                ' Only element 0 of the header arrays is used: one header per call.
                Dim ObjHeader As Object = .Cls_HeaerData(0)
                ' ReadRecords returns copies. Both lists are edited in memory and then written
                ' back whole by WriteRecords, so nothing reaches disk until both lists are done.
                Dim ClsHeaders As List(Of NSD_Record) = ReadRecords(.Int_HeaderFileNo(0))
                Dim ClsMeisais As List(Of NSD_Record) = ReadRecords(.Int_MeisaiFileNo(0))

                ' A number is assigned only when the header's number field is empty, so an update
                ' keeps its existing own-slip number.
                If String.IsNullOrEmpty(GetFieldText(ObjHeader, .Str_DenpyouNoField)) Then
                    Dim Int64No As Long = GetNextDenpyouNo(ClsHeaders, ClsRef_Info, ObjHeader)
                    SetFieldText(ObjHeader, .Str_DenpyouNoField, CStr(Int64No))
                    If .Bln_Aitesaki_DenpyouNoAutoSetting AndAlso .Str_Aitesaki_DenpyouNo_Field IsNot Nothing Then
                        Dim StrNo As String = CStr(Int64No)
                        ' With a digit count N, the number keeps only its last N digits, and can
                        ' then be zero-padded. For example, 12345 with N=4 gives "2345", and 7
                        ' with N=3 and padding gives "007" (without padding, "7").
                        If .Int_Aitesaki_DenpyouNoAutoSettingKetaNo > 0 Then
                            StrNo = Right(StrNo, .Int_Aitesaki_DenpyouNoAutoSettingKetaNo)
                            If .Bln_Aitesaki_DenpyouNoAutoSettingZero Then StrNo = StrNo.PadLeft(.Int_Aitesaki_DenpyouNoAutoSettingKetaNo, "0"c)
                        End If
                        For Each StrField As String In .Str_Aitesaki_DenpyouNo_Field
                            ' Partner-number fields that already hold a value are not overwritten.
                            If String.IsNullOrEmpty(GetFieldText(ObjHeader, StrField)) Then SetFieldText(ObjHeader, StrField, StrNo)
                        Next
                    End If
                End If

                ' A missing record-number array means 0, which WriteRecord treats as a new header.
                ' A missing change count means 0, which skips its change-count check.
                Dim Int64HeaderNo As Long = If(.Int64_HeaderRecodeNo Is Nothing, 0, .Int64_HeaderRecodeNo(0))
                Dim IntChange As Int32 = If(.Int32_HeaderChangeCount Is Nothing, 0, .Int32_HeaderChangeCount(0))
                Int64HeaderNo = WriteRecord(ClsHeaders, ObjHeader, Int64HeaderNo, IntChange)
                ' WriteRecord returns -1 only on a change-count mismatch. Returning here, before
                ' WriteRecords, leaves both files untouched.
                If Int64HeaderNo < 0 Then
                    ErrNo = NSD_DATAFILE_ERROR_NO.ERR_CHANGED
                    Return False
                End If
                ' This runs after WriteRecord, yet it still reaches the file. The header list
                ' holds this same object, and it is only turned into text when WriteRecords runs.
                SetFieldText(ObjHeader, .Str_HeaderMeisaiId_Field, CStr(Int64HeaderNo))

                Dim IntCount As Integer = If(.Cls_MeisaiData Is Nothing, 0, .Cls_MeisaiData.Length)
                ' The loop covers the larger of the new and old detail counts, so old slots
                ' without new data can be deleted. For example, 5 old details and 3 new ones give
                ' 5 passes, and old records 4 and 5 are removed.
                Dim Int64MeisaiNo(Math.Max(IntCount, If(.Int64_MeisaiRecodeNo Is Nothing, 0, .Int64_MeisaiRecodeNo.Length)) - 1) As Long
                For IntLoopCnt As Integer = 0 To Int64MeisaiNo.Length - 1
                    Dim Int64Old As Long = 0
                    ' Old record numbers pair with new detail data by position in the arrays.
                    If .Int64_MeisaiRecodeNo IsNot Nothing AndAlso IntLoopCnt < .Int64_MeisaiRecodeNo.Length Then Int64Old = .Int64_MeisaiRecodeNo(IntLoopCnt)
                    If IntLoopCnt < IntCount Then
                        SetFieldText(.Cls_MeisaiData(IntLoopCnt), .Str_MeisaiHeaderId_Field, CStr(Int64HeaderNo))
                        ' Details are written with change count 0, so they are never rejected as
                        ' changed.
                        Int64MeisaiNo(IntLoopCnt) = WriteRecord(ClsMeisais, .Cls_MeisaiData(IntLoopCnt), Int64Old, 0)
                    ElseIf Int64Old <> 0 Then
                        ClsMeisais.RemoveAll(Function(r) r.Int64_RecodeNo = Int64Old)
                    End If
                Next

                ' The header file is written before the detail file. Each file is replaced whole,
                ' and its cache entry is dropped.
                WriteRecords(.Int_HeaderFileNo(0), ClsHeaders)
                WriteRecords(.Int_MeisaiFileNo(0), ClsMeisais)
                ReDim .Int64_HeaderRecodeNo(0)
                .Int64_HeaderRecodeNo(0) = Int64HeaderNo
                ' Cuts the result to the new detail count. With 0 details, ReDim Preserve to -1
                ' gives an empty array.
                ReDim Preserve Int64MeisaiNo(IntCount - 1)
                .Int64_MeisaiRecodeNo = Int64MeisaiNo
            End With
            SetSuccess()
            Return True
        Catch ex As Exception
            ErrNo = NSD_DATAFILE_ERROR_NO.ERR_FILE
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 伝票を読む: ヘッダー(Int64_HeaderRecodeNo(0))と、明細ファイルの索引 Int_MeisaiHeaderID_SearchNo の
    ''' フィールドがヘッダーのID(Str_HeaderMeisaiId_Field、無ければレコードNo)に等しい明細(レコードNo順)
    ''' </summary>
    Public Function Read_DenpyouFile(ByRef ClsRef_Info As NSD_DENPYOU_DATA_STYLE_INFO, ByRef IntRef_DataIndex As Integer,
                                     ByVal IntVal_ReadStyle As NSD_DENPYOU_READ_STYLE) As Boolean
        Try
            With ClsRef_Info
                Dim ObjHeader As Object = Nothing
                Dim IntChange As Integer = 0
                ' Read_DataFile has already set ErrNo when the header cannot be found.
                If Not Read_DataFile(ObjHeader, IntChange, .Int_HeaderFileNo(0), .Int64_HeaderRecodeNo(IntRef_DataIndex), Nothing) Then Return False
                .Cls_HeaerData = New Object() {ObjHeader}
                .Int32_HeaderChangeCount = New Int32() {IntChange}
                Dim ClsKind As Reflection.FieldInfo = ObjHeader.GetType().GetField("Int_DenpyouKind")
                ' The kind is 0 when the header class has no Int_DenpyouKind field; the kind
                ' enum's values start at 1.
                .Int_DenpyouHeaderDataStyleNo = New Integer() {If(ClsKind Is Nothing, 0, CInt(ClsKind.GetValue(ObjHeader)))}

                Dim StrLink As String = GetFieldText(ObjHeader, .Str_HeaderMeisaiId_Field)
                ' Falling back to the header's record number matches what Write_DenpyouFile stores
                ' into the ID field.
                If String.IsNullOrEmpty(StrLink) Then StrLink = CStr(.Int64_HeaderRecodeNo(IntRef_DataIndex))
                ' Only the first field of the chosen detail index is used as the link field.
                Dim StrField As String = GetFileInfo(.Int_MeisaiFileNo(0)).SearchInfo(.Int_MeisaiHeaderID_SearchNo).FieldNames(0)
                Dim ClsMeisai As New List(Of Object)
                Dim Int64RecodeNo As New List(Of Long)
                Dim IntChangeCount As New List(Of Int32)
                ' Find matches exact field text and returns records in the cache's file order.
                For Each ClsRec As NSD_Record In GetCache(.Int_MeisaiFileNo(0)).Find(StrField, StrLink)
                    ' Data is copied with CopyRecord so the caller can change it without touching
                    ' the cached records.
                    ClsMeisai.Add(CopyRecord(ClsRec).Obj_Data)
                    Int64RecodeNo.Add(ClsRec.Int64_RecodeNo)
                    IntChangeCount.Add(ClsRec.Int32_ChangeCount)
                Next
                .Cls_MeisaiData = ClsMeisai.ToArray()
                .Int64_MeisaiRecodeNo = Int64RecodeNo.ToArray()
                .Int32_MeisaiChangeCount = IntChangeCount.ToArray()
            End With
            Return True
        Catch ex As Exception
            ErrNo = NSD_DATAFILE_ERROR_NO.ERR_FILE
            Return False
        End Try
    End Function

End Class
