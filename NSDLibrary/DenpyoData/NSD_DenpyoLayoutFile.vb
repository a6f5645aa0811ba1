''' <summary>取込レイアウト（.NDLF、構造情報フォルダ）と設定一覧のファイル形式。
''' 公開フィールドをそのままの名前の XML 要素に書く（配列は Item 要素の並び、Nothing は nil="1"、
''' 列挙は数値、文字コードはコードページ）。Object 型のフィールドは実行中の値なので書かない。</summary>
Friend Class NSD_DenpyoLayoutFile

    ''' <summary>
    ''' Element name for each array entry. ReadValue ignores the names of array children and takes
    ''' them by position.
    ''' </summary>
    Private Const StrCls_Item As String = "Item"
    ''' <summary>
    ''' The invariant culture makes numbers and dates parse the same way on any machine: for
    ''' example, a Decimal 1.5 is always written "1.5" and never "1,5".
    ''' </summary>
    Private Shared ReadOnly ClsCls_Culture As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    ''' <summary>
    ''' Creates the target folder when it is missing, then writes the whole object tree under a root
    ''' element named after the object's runtime type. Errors from file or XML writing are not
    ''' caught here, so they reach the caller.
    ''' </summary>
    Friend Shared Function Write(ByVal StrVal_FileName As String, ByVal ObjVal_Info As Object) As Boolean
        Dim StrFolder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(StrVal_FileName))
        If Not IO.Directory.Exists(StrFolder) Then IO.Directory.CreateDirectory(StrFolder)
        ' Entitize stores CR and LF inside string values as character references. Line breaks in
        ' text fields therefore survive the indented layout and are read back by the
        ' whitespace-preserving load in Read.
        Dim ClsSetting As New Xml.XmlWriterSettings With {.Indent = True, .NewLineHandling = Xml.NewLineHandling.Entitize}
        Using ClsWriter As Xml.XmlWriter = Xml.XmlWriter.Create(StrVal_FileName, ClsSetting)
            WriteValue(ClsWriter, ObjVal_Info.GetType.Name, ObjVal_Info)
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Counterpart of Write. The caller supplies the expected root type because the root element
    ''' name is never checked. Any failure, such as a missing file, bad XML or an unconvertible
    ''' value, returns Nothing, after a message when BlnVal_ErrMsg is True.
    ''' </summary>
    Friend Shared Function Read(ByVal StrVal_FileName As String, ByVal ClsVal_Type As Type, ByVal BlnVal_ErrMsg As Boolean) As Object
        Try
            ' Keeps leading and trailing spaces and whitespace-only strings in InnerText, matching
            ' what Write stored.
            Dim ClsDoc As New Xml.XmlDocument With {.PreserveWhitespace = True}
            ClsDoc.Load(StrVal_FileName)
            Return ReadValue(ClsDoc.DocumentElement, ClsVal_Type)
        Catch ex As Exception
            If BlnVal_ErrMsg Then Mdl_Msg.NSDMsgBox("ファイルを読み込めません。" & vbCrLf & StrVal_FileName & vbCrLf & ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Exclamation)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Types that are stored as one text value instead of as child elements.
    ''' </summary>
    Private Shared Function IsValueType(ByVal ClsVal_Type As Type) As Boolean
        Return ClsVal_Type.IsPrimitive OrElse ClsVal_Type.IsEnum OrElse ClsVal_Type Is GetType(String) _
            OrElse ClsVal_Type Is GetType(Decimal) OrElse ClsVal_Type Is GetType(Date)
    End Function

    ''' <summary>
    ''' Recursive writer. The branch order matters: an Encoding is caught before the field-by-field
    ''' branch, and an enum is caught before IsValueType, which also accepts enums and would write
    ''' the enum's name through Convert.ToString instead of its number.
    ''' </summary>
    Private Shared Sub WriteValue(ByVal ClsVal_Writer As Xml.XmlWriter, ByVal StrVal_Name As String, ByVal ObjVal_Value As Object)
        ClsVal_Writer.WriteStartElement(StrVal_Name)
        If ObjVal_Value Is Nothing Then
            ClsVal_Writer.WriteAttributeString("nil", "1")
        ElseIf TypeOf ObjVal_Value Is Text.Encoding Then
            ClsVal_Writer.WriteString(CStr(DirectCast(ObjVal_Value, Text.Encoding).CodePage))
        ElseIf ObjVal_Value.GetType.IsEnum Then
            ClsVal_Writer.WriteString(Convert.ToInt64(ObjVal_Value).ToString(ClsCls_Culture))
        ElseIf IsValueType(ObjVal_Value.GetType) Then
            ClsVal_Writer.WriteString(Convert.ToString(ObjVal_Value, ClsCls_Culture))
        ElseIf ObjVal_Value.GetType.IsArray Then
            Dim ClsArray As Array = DirectCast(ObjVal_Value, Array)
            ' Only one-dimensional arrays are written, because a flat list of Item elements
            ' carries no shape.
            If ClsArray.Rank <> 1 Then Throw New NotSupportedException(StrVal_Name)
            For Each ObjOne As Object In ClsArray
                WriteValue(ClsVal_Writer, StrCls_Item, ObjOne)
            Next
        Else
            ' Only public instance fields are stored, and fields typed Object are left out.
            ' Properties and private fields are never written, and fields of class types recurse
            ' into child elements.
            For Each ClsField As Reflection.FieldInfo In ObjVal_Value.GetType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
                If ClsField.FieldType IsNot GetType(Object) Then WriteValue(ClsVal_Writer, ClsField.Name, ClsField.GetValue(ObjVal_Value))
            Next
        End If
        ClsVal_Writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Mirror of WriteValue, driven by the declared type and not by element names. For example, an
    ''' Encoding field holding "932" is restored with GetEncoding(932).
    ''' </summary>
    Private Shared Function ReadValue(ByVal ClsVal_Element As Xml.XmlElement, ByVal ClsVal_Type As Type) As Object
        If ClsVal_Element.GetAttribute("nil") = "1" Then Return Nothing
        If ClsVal_Type Is GetType(Text.Encoding) Then Return Text.Encoding.GetEncoding(CInt(ClsVal_Element.InnerText))
        If ClsVal_Type.IsEnum Then Return [Enum].ToObject(ClsVal_Type, Convert.ToInt64(ClsVal_Element.InnerText, ClsCls_Culture))
        If IsValueType(ClsVal_Type) Then Return Convert.ChangeType(ClsVal_Element.InnerText, ClsVal_Type, ClsCls_Culture)
        ' Only element children count, so the whitespace text nodes kept by PreserveWhitespace
        ' never become array items or fields.
        Dim ClsChildren As List(Of Xml.XmlElement) = ClsVal_Element.ChildNodes.OfType(Of Xml.XmlElement).ToList
        If ClsVal_Type.IsArray Then
            ' The array length is the number of child elements: three Item elements give a
            ' three-element array.
            Dim ClsArray As Array = Array.CreateInstance(ClsVal_Type.GetElementType, ClsChildren.Count)
            For IntLoop As Integer = 0 To ClsChildren.Count - 1
                ClsArray.SetValue(ReadValue(ClsChildren(IntLoop), ClsVal_Type.GetElementType), IntLoop)
            Next
            Return ClsArray
        End If
        ' Needs a public parameterless constructor. A field absent from the file keeps its
        ' constructor default, and an element with no matching public field is ignored.
        Dim ObjRet As Object = Activator.CreateInstance(ClsVal_Type)
        For Each ClsChild As Xml.XmlElement In ClsChildren
            Dim ClsField As Reflection.FieldInfo = ClsVal_Type.GetField(ClsChild.Name)
            If ClsField IsNot Nothing AndAlso ClsField.FieldType IsNot GetType(Object) Then ClsField.SetValue(ObjRet, ReadValue(ClsChild, ClsField.FieldType))
        Next
        Return ObjRet
    End Function

End Class
