''' <summary>
''' システムのデータファイル(台帳と伝票)の読み書きと検索。
''' 1テーブル1ファイル(システムデータフォルダの「内部名.txt」、UTF-8)、1行1レコード:
''' レコードNo[TAB]変更回数[TAB]クラス名[TAB]フィールド名=値[TAB]...(文字列・日付・数値・列挙とその配列のフィールド)
''' 値の \ タブ CR LF , は \\ \t \r \n \c と書き、配列はカンマ区切り。
''' 検索キーは利用区分2桁(Int_UseKind、無いテーブルは00)+値(日付は yyyy/MM/dd)。
''' </summary>
Partial Public Class NSDDataFile

    ''' <summary>
    ''' Raised for each scanned record, before it is matched, when events are enabled.
    ''' </summary>
    Public Event Event_SearchOneDataCheck As SearchOneDataCheckEventHandler
    ''' <summary>
    ''' Raised for each hit after sorting and count trimming, so handlers see results in their final
    ''' order.
    ''' </summary>
    Public Event Event_SearchGetOneData As SearchGetOneDataEventHandler

    ''' <summary>True にすると実行中の検索を中止する(検索の開始で False に戻る)</summary>
    Public SearchStop As Boolean = False
    ''' <summary>最後のエラー</summary>
    Public ErrNo As NSD_DATAFILE_ERROR_NO = NSD_DATAFILE_ERROR_NO.ERR_SUCCESS
    ''' <summary>True のとき、処理の成功で ErrNo を ERR_SUCCESS に戻さない(呼出し側が戻す)</summary>
    Public NOTSET_ERR_SUCCESS As Boolean = False

    ''' <summary>
    ''' The folder is created by WriteRecords if it does not exist.
    ''' </summary>
    Private ReadOnly StrCls_DataFolder As String
    Private ReadOnly ClsCls_FileInfo As New Dictionary(Of Integer, NSD_DataFileInfo)
    ''' <summary>
    ''' Indexed by table number; slots without a table definition stay Nothing.
    ''' </summary>
    Private ReadOnly ClsCls_UseTableName As New ArrayList

    ''' <summary>
    ''' The use-kind field that GetRecordKey reads for the two-digit key prefix.
    ''' </summary>
    Private Const StrCst_UseKindField As String = "Int_UseKind"

    ''' <param name="StrVal_DataFolder">システムデータフォルダ</param>
    Public Sub New(ByVal StrVal_DataFolder As String)
        StrCls_DataFolder = StrVal_DataFolder
        For IntLoopCnt As Integer = 0 To NSDSystemTable.TableNo.Tbl_End - 1
            ClsCls_UseTableName.Add(Nothing)
        Next
        ' Each definition holds four items: table number, display title, record class, and a
        ' jagged array of index field names per index.
        For Each ClsDef As Object() In NSDSystemTable.TableDefinitions()
            Dim ClsInfo As New NSD_DataFileInfo
            ClsInfo.FileNo = CInt(ClsDef(0))
            ' The enum member name becomes both the file name and the name GetFileInfo matches.
            ClsInfo.Name = CType(ClsDef(0), NSDSystemTable.TableNo).ToString()
            ClsInfo.FileClass = ClsDef(2)
            Dim StrIndex()() As String = CType(ClsDef(3), String()())
            ReDim ClsInfo.SearchInfo(StrIndex.Length - 1)
            For IntLoopCnt As Integer = 0 To StrIndex.Length - 1
                ClsInfo.SearchInfo(IntLoopCnt) = New NSD_SEARCH_DATA_NAME_INFO With {.FieldNames = StrIndex(IntLoopCnt)}
            Next
            ' If two definitions share a number, the later one replaces the earlier.
            ClsCls_FileInfo(ClsInfo.FileNo) = ClsInfo
            ClsCls_UseTableName(ClsInfo.FileNo) = New NSD_DataFileInfoName With {.Name = ClsInfo.Name, .Title = CStr(ClsDef(1)), .FileNo = ClsInfo.FileNo}
        Next
    End Sub

    ''' <summary>テーブル番号毎のテーブル名(NSD_DataFileInfoName、無いテーブルは Nothing)</summary>
    Public ReadOnly Property UseTableName() As ArrayList
        Get
            Return ClsCls_UseTableName
        End Get
    End Property

    ''' <summary>データファイル情報(ファイル番号またはテーブルの内部名で指定)。無ければ Nothing</summary>
    Public Function GetFileInfo(ByVal ObjVal_File As Object) As NSD_DataFileInfo
        ' A string is matched against Name by a linear scan over the definitions.
        If TypeOf ObjVal_File Is String Then
            For Each ClsInfo As NSD_DataFileInfo In ClsCls_FileInfo.Values
                If ClsInfo.Name = CStr(ObjVal_File) Then Return ClsInfo
            Next
            Return Nothing
        End If
        Dim ClsFound As NSD_DataFileInfo = Nothing
        ' Any other value is converted with CInt, so Integer and NSD_FILE_NO both work; an unknown
        ' number gives Nothing.
        ClsCls_FileInfo.TryGetValue(CInt(ObjVal_File), ClsFound)
        Return ClsFound
    End Function

#Region "レコードの読み書き"

    ''' <summary>ファイルの1レコード</summary>
    Private Class NSD_Record
        Public Int64_RecodeNo As Long
        Public Int32_ChangeCount As Int32
        Public Obj_Data As Object
        ''' <summary>ファイルから読んだ行(CopyRecord で同じ内容の新しいレコードを作る)</summary>
        Public Str_Line As String
    End Class

    ''' <summary>
    ''' 読んだファイルのレコード。ファイルの更新日時と長さが変わるか、書き込むまで使う。
    ''' 呼出し側が変えてもよいよう、レコードのデータは CopyRecord で渡す
    ''' </summary>
    Private Class NSD_FileCache
        ''' <summary>
        ''' The file's UTC last-write time and length at read time. GetCache reuses the entry only
        ''' while both still match.
        ''' </summary>
        Public Date_LastWrite As Date
        Public Int64_Length As Long
        ''' <summary>ファイルの順のレコード</summary>
        Public Cls_Records As New List(Of NSD_Record)
        ''' <summary>レコードNo毎のレコード(同じNoが2つあれば先の方)</summary>
        Public Cls_ByNo As New Dictionary(Of Long, NSD_Record)
        ''' <summary>フィールド名毎の、値からレコード(ファイルの順)への索引(初めて使うとき作る)</summary>
        Private ReadOnly ClsCls_ByField As New Dictionary(Of String, ILookup(Of String, NSD_Record))

        ''' <summary>フィールド StrVal_Field が StrVal_Value のレコード(ファイルの順)</summary>
        Public Function Find(ByVal StrVal_Field As String, ByVal StrVal_Value As String) As IEnumerable(Of NSD_Record)
            Dim ClsIndex As ILookup(Of String, NSD_Record) = Nothing
            If Not ClsCls_ByField.TryGetValue(StrVal_Field, ClsIndex) Then
                ' Built on first use for each field and kept until the whole cache is replaced.
                ' Nothing field values are indexed under "".
                ClsIndex = Cls_Records.ToLookup(Function(r) If(GetFieldText(r.Obj_Data, StrVal_Field), ""))
                ClsCls_ByField(StrVal_Field) = ClsIndex
            End If
            ' An ILookup returns an empty sequence for an unknown value, never Nothing.
            Return ClsIndex(StrVal_Value)
        End Function
    End Class

    ''' <summary>ファイル番号毎の読んだレコード</summary>
    Private ReadOnly ClsCls_Cache As New Dictionary(Of Integer, NSD_FileCache)
    ''' <summary>クラス名毎のレコードのクラス</summary>
    Private Shared ReadOnly ClsCls_RecordType As New Dictionary(Of String, Type)

    Private Function GetFilePath(ByVal IntVal_FileNo As Integer) As String
        ' An unknown file number makes GetFileInfo return Nothing, and this line throws; the
        ' public callers catch that as ERR_FILE.
        Return IO.Path.Combine(StrCls_DataFolder, GetFileInfo(IntVal_FileNo).Name & ".txt")
    End Function

    Private Shared Function EscapeValue(ByVal StrVal As String) As String
        ' Backslash must be replaced first, or the backslashes added by later replacements would
        ' be doubled. Escaping commas, so "a,b" becomes "a\cb", keeps array items from being split
        ' inside a value.
        Return StrVal.Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(",", "\c")
    End Function

    Private Shared Function UnescapeValue(ByVal StrVal As String) As String
        Dim ClsSb As New Text.StringBuilder
        Dim IntLoopCnt As Integer = 0
        While IntLoopCnt < StrVal.Length
            Dim ChrVal As Char = StrVal(IntLoopCnt)
            ' A trailing lone backslash is kept as is, and an unknown escape such as "\x" yields
            ' "x". "\\" yields one backslash.
            If ChrVal = "\"c AndAlso IntLoopCnt + 1 < StrVal.Length Then
                IntLoopCnt += 1
                Select Case StrVal(IntLoopCnt)
                    Case "t"c : ChrVal = ControlChars.Tab
                    Case "r"c : ChrVal = ControlChars.Cr
                    Case "n"c : ChrVal = ControlChars.Lf
                    Case "c"c : ChrVal = ","c
                    Case Else : ChrVal = StrVal(IntLoopCnt)
                End Select
            End If
            ClsSb.Append(ChrVal)
            IntLoopCnt += 1
        End While
        Return ClsSb.ToString()
    End Function

    Private Shared Function FormatValue(ByVal ObjVal As Object) As String
        ' Invariant culture keeps dates and decimal points the same whatever the machine's locale.
        ' Dates keep their time, unlike search keys.
        If TypeOf ObjVal Is Date Then Return CDate(ObjVal).ToString("yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        If TypeOf ObjVal Is [Enum] Then Return CLng(ObjVal).ToString(Globalization.CultureInfo.InvariantCulture)
        Return Convert.ToString(ObjVal, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ParseValue(ByVal StrVal As String, ByVal ClsType As Type) As Object
        If ClsType Is GetType(String) Then Return StrVal
        If ClsType Is GetType(Date) Then Return Date.Parse(StrVal, Globalization.CultureInfo.InvariantCulture)
        ' Enums are stored as integers and read back with Long.Parse. Other primitives and Decimal
        ' go through Convert.ChangeType.
        If ClsType.IsEnum Then Return [Enum].ToObject(ClsType, Long.Parse(StrVal, Globalization.CultureInfo.InvariantCulture))
        Return Convert.ChangeType(StrVal, ClsType, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>ファイルに書く型(文字列・日付・数値・列挙とその配列)か</summary>
    Private Shared Function IsRecordFieldType(ByVal ClsType As Type) As Boolean
        ' Arrays are judged by their element type. Fields of any other type, such as objects or
        ' lists, are neither written nor read back.
        If ClsType.IsArray Then ClsType = ClsType.GetElementType()
        Return ClsType.IsPrimitive OrElse ClsType.IsEnum OrElse ClsType Is GetType(String) OrElse ClsType Is GetType(Date) OrElse ClsType Is GetType(Decimal)
    End Function

    Private Shared Function RecordToLine(ByVal ClsRec As NSD_Record) As String
        Dim ClsSb As New Text.StringBuilder
        ' The class's short Name, without namespace, is what LineToRecord uses to find the type
        ' again.
        ClsSb.Append(ClsRec.Int64_RecodeNo).Append(vbTab).Append(ClsRec.Int32_ChangeCount).Append(vbTab).Append(ClsRec.Obj_Data.GetType().Name)
        For Each ClsField As Reflection.FieldInfo In ClsRec.Obj_Data.GetType().GetFields()
            Dim ObjVal As Object = ClsField.GetValue(ClsRec.Obj_Data)
            ' Nothing fields are left out, so on reading they keep the default of a new instance.
            If ObjVal Is Nothing OrElse Not IsRecordFieldType(ClsField.FieldType) Then Continue For
            Dim StrVal As String
            If ClsField.FieldType.IsArray Then
                Dim StrItems As New List(Of String)
                For Each ObjItem As Object In CType(ObjVal, Array)
                    StrItems.Add(EscapeValue(FormatValue(ObjItem)))
                Next
                ' An empty array writes "Field=", which LineToRecord reads back as a zero-length
                ' array.
                StrVal = String.Join(",", StrItems)
            Else
                StrVal = EscapeValue(FormatValue(ObjVal))
            End If
            ClsSb.Append(vbTab).Append(ClsField.Name).Append("=").Append(StrVal)
        Next
        Return ClsSb.ToString()
    End Function

    ''' <summary>レコードのクラス(NSDSystemTable の中のクラス)を名前から探す</summary>
    Private Shared Function FindRecordType(ByVal ClsVal_Parent As Type, ByVal StrVal_Name As String) As Type
        ' Searches nested types depth-first; the first class with a matching short name wins.
        For Each ClsType As Type In ClsVal_Parent.GetNestedTypes()
            If ClsType.Name = StrVal_Name Then Return ClsType
            Dim ClsFound As Type = FindRecordType(ClsType, StrVal_Name)
            If ClsFound IsNot Nothing Then Return ClsFound
        Next
        Return Nothing
    End Function

    Private Shared Function LineToRecord(ByVal StrLine As String) As NSD_Record
        ' Splitting on tab is safe because tabs inside values are escaped.
        Dim StrCols() As String = StrLine.Split(ControlChars.Tab)
        Dim ClsRec As New NSD_Record
        ClsRec.Int64_RecodeNo = CLng(StrCols(0))
        ClsRec.Int32_ChangeCount = CInt(StrCols(1))
        ClsRec.Str_Line = StrLine
        ' Types are cached by class name in a shared dictionary. A name that is not found is
        ' cached as Nothing, and CreateInstance then throws.
        If Not ClsCls_RecordType.ContainsKey(StrCols(2)) Then ClsCls_RecordType(StrCols(2)) = FindRecordType(GetType(NSDSystemTable), StrCols(2))
        Dim ClsType As Type = ClsCls_RecordType(StrCols(2))
        ClsRec.Obj_Data = Activator.CreateInstance(ClsType)
        For IntLoopCnt As Integer = 3 To StrCols.Length - 1
            ' The text is split at the first "=", so field names cannot contain "=", though values
            ' can.
            Dim IntPos As Integer = StrCols(IntLoopCnt).IndexOf("="c)
            Dim ClsField As Reflection.FieldInfo = ClsType.GetField(StrCols(IntLoopCnt).Substring(0, IntPos))
            ' Field names the class no longer has are skipped.
            If ClsField Is Nothing Then Continue For
            Dim StrVal As String = StrCols(IntLoopCnt).Substring(IntPos + 1)
            If ClsField.FieldType.IsArray Then
                Dim ClsElement As Type = ClsField.FieldType.GetElementType()
                ' Items are split on raw commas before unescaping; commas inside values are "\c"
                ' at this point.
                Dim StrItems() As String = If(StrVal.Length = 0, New String() {}, StrVal.Split(","c))
                Dim ClsArray As Array = Array.CreateInstance(ClsElement, StrItems.Length)
                For IntItem As Integer = 0 To StrItems.Length - 1
                    ClsArray.SetValue(ParseValue(UnescapeValue(StrItems(IntItem)), ClsElement), IntItem)
                Next
                ClsField.SetValue(ClsRec.Obj_Data, ClsArray)
            Else
                ClsField.SetValue(ClsRec.Obj_Data, ParseValue(UnescapeValue(StrVal), ClsField.FieldType))
            End If
        Next
        Return ClsRec
    End Function

    ''' <summary>読んだレコードと同じ内容の新しいレコード</summary>
    Private Shared Function CopyRecord(ByVal ClsVal_Rec As NSD_Record) As NSD_Record
        ' Re-parsing the stored line yields objects independent of the cached ones, at the cost of
        ' one parse per copy.
        Return LineToRecord(ClsVal_Rec.Str_Line)
    End Function

    ''' <summary>ファイルの読んだレコード(前に読んでからファイルが変わっていれば読み直す)。ファイルが無ければ空</summary>
    Private Function GetCache(ByVal IntVal_FileNo As Integer) As NSD_FileCache
        Dim ClsFile As New IO.FileInfo(GetFilePath(IntVal_FileNo))
        Dim ClsCache As NSD_FileCache = Nothing
        ' The cache is reused only when the file exists and has the same UTC last-write time and
        ' length as when it was read.
        If ClsCls_Cache.TryGetValue(IntVal_FileNo, ClsCache) AndAlso ClsFile.Exists AndAlso
           ClsCache.Date_LastWrite = ClsFile.LastWriteTimeUtc AndAlso ClsCache.Int64_Length = ClsFile.Length Then Return ClsCache
        ClsCache = New NSD_FileCache
        ' The stale entry is dropped. A missing file gives an empty cache that is not stored, so
        ' the next call checks the disk again.
        ClsCls_Cache.Remove(IntVal_FileNo)
        If ClsFile.Exists Then
            ClsCache.Date_LastWrite = ClsFile.LastWriteTimeUtc
            ClsCache.Int64_Length = ClsFile.Length
            For Each StrLine As String In IO.File.ReadAllLines(ClsFile.FullName, Text.Encoding.UTF8)
                ' Blank lines, such as a trailing one, are skipped.
                If StrLine.Length = 0 Then Continue For
                Dim ClsRec As NSD_Record = LineToRecord(StrLine)
                ClsCache.Cls_Records.Add(ClsRec)
                ' For a duplicated record number, Cls_ByNo keeps the first line, while Cls_Records
                ' keeps all of them.
                If Not ClsCache.Cls_ByNo.ContainsKey(ClsRec.Int64_RecodeNo) Then ClsCache.Cls_ByNo.Add(ClsRec.Int64_RecodeNo, ClsRec)
            Next
            ClsCls_Cache(IntVal_FileNo) = ClsCache
        End If
        Return ClsCache
    End Function

    ''' <summary>ファイルの全レコード(ファイルの順、呼出し側が変えてよい新しいレコード)。ファイルが無ければ空</summary>
    Private Function ReadRecords(ByVal IntVal_FileNo As Integer) As List(Of NSD_Record)
        ' Every record is copied, so the caller may edit the list and its data before passing it
        ' to WriteRecords.
        Return GetCache(IntVal_FileNo).Cls_Records.Select(AddressOf CopyRecord).ToList()
    End Function

    ''' <summary>ファイルの全レコードのデータ(レコードNo順)</summary>
    Friend Function ReadAllData(ByVal IntVal_FileNo As Integer) As List(Of Object)
        Return ReadRecords(IntVal_FileNo).OrderBy(Function(r) r.Int64_RecodeNo).Select(Function(r) r.Obj_Data).ToList()
    End Function

    Private Sub WriteRecords(ByVal IntVal_FileNo As Integer, ByVal ClsList As List(Of NSD_Record))
        Dim StrLines As New List(Of String)
        For Each ClsRec As NSD_Record In ClsList
            StrLines.Add(RecordToLine(ClsRec))
        Next
        IO.Directory.CreateDirectory(StrCls_DataFolder)
        ' The whole file is replaced, in UTF-8 without a byte-order mark.
        IO.File.WriteAllLines(GetFilePath(IntVal_FileNo), StrLines, New Text.UTF8Encoding(False))
        ' Dropping the entry makes the next read re-parse what was written, instead of comparing
        ' timestamps.
        ClsCls_Cache.Remove(IntVal_FileNo)
    End Sub

    ''' <summary>
    ''' 1レコード読込。見つかれば ObjRef_Data にレコード、IntRef_ChangeCount に変更回数を入れて True
    ''' </summary>
    Public Function Read_DataFile(ByRef ObjRef_Data As Object, ByRef IntRef_ChangeCount As Integer, ByVal IntVal_FileNo As Integer,
                                  ByVal Int64Val_RecodeNo As Long, Optional ByVal ObjVal_Option As Object = Nothing) As Boolean
        Try
            Dim ClsRec As NSD_Record = Nothing
            If GetCache(IntVal_FileNo).Cls_ByNo.TryGetValue(Int64Val_RecodeNo, ClsRec) Then
                ObjRef_Data = CopyRecord(ClsRec).Obj_Data
                ' The change count comes from the cached record; Write_DenpyouFile later compares
                ' it with the file.
                IntRef_ChangeCount = ClsRec.Int32_ChangeCount
                SetSuccess()
                Return True
            End If
            ' Also reached when the file does not exist, because GetCache then returns an empty
            ' cache.
            ErrNo = NSD_DATAFILE_ERROR_NO.ERR_NOT_FOUND
        Catch ex As Exception
            ErrNo = NSD_DATAFILE_ERROR_NO.ERR_FILE
        End Try
        Return False
    End Function

    ''' <summary>
    ''' 共通情報と種類毎の情報をまとめて読む: IntVal_FileNo(0) のレコード Int64Val_RecodeNo と、
    ''' i=1～ は IntVal_FileNo(i) の、共通情報の Int64_LinkDataID(ClsVal_LinkDataID(i)+1) のレコード(リンクが0なら Nothing)。
    ''' 共通情報が読めたら True
    ''' </summary>
    Public Function Read_DataFile(ByRef ObjRef_Data() As Object, ByRef IntRef_ChangeCount As Integer, ByVal IntVal_FileNo() As NSD_FILE_NO,
                                  ByVal Int64Val_RecodeNo As Long, ByVal ObjVal_Option As Object, ByVal ObjVal_Option2 As Object,
                                  ByVal ClsVal_LinkDataID As Array) As Boolean
        Dim ObjCommon As Object = Nothing
        ' If the common record cannot be read, ErrNo is already set by the single-record overload.
        If Not Read_DataFile(ObjCommon, IntRef_ChangeCount, IntVal_FileNo(0), Int64Val_RecodeNo, ObjVal_Option) Then Return False
        ReDim ObjRef_Data(IntVal_FileNo.Length - 1)
        ObjRef_Data(0) = ObjCommon
        ' The common record's class must have a public Long() field named Int64_LinkDataID. This
        ' overload has no Try, so a missing field throws to the caller.
        Dim Int64Links() As Long = CType(ObjCommon.GetType().GetField("Int64_LinkDataID").GetValue(ObjCommon), Long())
        For IntLoopCnt As Integer = 1 To IntVal_FileNo.Length - 1
            ' Slot = ClsVal_LinkDataID(i) + 1. For example, ClsVal_LinkDataID(1) = 0 reads
            ' Int64Links(1). Element 0 of ClsVal_LinkDataID is never read.
            Dim IntSlot As Integer = CInt(ClsVal_LinkDataID.GetValue(IntLoopCnt)) + 1
            ' An out-of-range slot or a zero link leaves that entry Nothing without failing.
            If Int64Links Is Nothing OrElse IntSlot < 0 OrElse IntSlot >= Int64Links.Length OrElse Int64Links(IntSlot) = 0 Then Continue For
            ' The result does not affect the return value. A missing linked record leaves its
            ' entry Nothing, and ErrNo as that read set it.
            Read_DataFile(ObjRef_Data(IntLoopCnt), 0, IntVal_FileNo(IntLoopCnt), Int64Links(IntSlot), ObjVal_Option)
        Next
        Return True
    End Function

    ''' <summary>
    ''' レコードを書き込む。Int64Val_RecodeNo が0なら追加(新しいレコードNoを返す)、
    ''' それ以外は更新(IntVal_ChangeCount が0以外で、ファイルの変更回数と違えば書かずに -1)。
    ''' 入力更新日時(Date_DataInputLastDay)があれば今の日時にする
    ''' </summary>
    Private Function WriteRecord(ByVal ClsList As List(Of NSD_Record), ByVal ObjVal_Data As Object, ByVal Int64Val_RecodeNo As Long, ByVal IntVal_ChangeCount As Int32) As Long
        Dim ClsStamp As Reflection.FieldInfo = ObjVal_Data.GetType().GetField("Date_DataInputLastDay")
        ' The time stamp is set before any check, so the object is stamped even when -1 is
        ' returned.
        If ClsStamp IsNot Nothing Then ClsStamp.SetValue(ObjVal_Data, Now)
        If Int64Val_RecodeNo <> 0 Then
            ' A nonzero number that is not in the list falls through and is appended as a new
            ' record with a new number.
            Dim ClsOld As NSD_Record = ClsList.Find(Function(r) r.Int64_RecodeNo = Int64Val_RecodeNo)
            If ClsOld IsNot Nothing Then
                ' Change count 0 skips the check. For example, with 3 in the file, passing 2
                ' returns -1, while passing 3 updates the record and sets the count to 4.
                If IntVal_ChangeCount <> 0 AndAlso ClsOld.Int32_ChangeCount <> IntVal_ChangeCount Then Return -1
                ' The list keeps the caller's object itself, so any changes made to it before
                ' WriteRecords are also written.
                ClsOld.Obj_Data = ObjVal_Data
                ClsOld.Int32_ChangeCount += 1
                Return Int64Val_RecodeNo
            End If
        End If
        Dim ClsRec As New NSD_Record With {.Obj_Data = ObjVal_Data, .Int32_ChangeCount = 1, .Int64_RecodeNo = 1}
        ' The new number is the largest existing number plus 1. For example, numbers 1, 2 and 5
        ' give 6, and an empty list gives 1.
        If ClsList.Count <> 0 Then ClsRec.Int64_RecodeNo = ClsList.Max(Function(r) r.Int64_RecodeNo) + 1
        ClsList.Add(ClsRec)
        Return ClsRec.Int64_RecodeNo
    End Function

    Private Sub SetSuccess()
        ' Leaves ErrNo alone when NOTSET_ERR_SUCCESS is True.
        If NOTSET_ERR_SUCCESS = False Then ErrNo = NSD_DATAFILE_ERROR_NO.ERR_SUCCESS
    End Sub

#End Region

End Class
