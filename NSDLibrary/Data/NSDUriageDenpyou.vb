''' <summary>売上伝票の変換</summary>
Public Class NSDUriageDenpyou

    ''' <summary>ObjVal_From の、ObjVal_To と同じ名前のフィールドの値を写す</summary>
    Private Shared Sub CopyFields(ByVal ObjVal_From As Object, ByVal ObjVal_To As Object)
        ' This walks the public fields of the target's runtime type. Source fields with no
        ' same-named target field are ignored.
        For Each ClsField As Reflection.FieldInfo In ObjVal_To.GetType().GetFields()
            ' Target fields missing from the source keep the values the new object was created
            ' with.
            Dim ClsFrom As Reflection.FieldInfo = ObjVal_From.GetType().GetField(ClsField.Name)
            ' The type check skips fields whose types would not assign, such as a Long into an
            ' Integer. Reference-type values end up shared between the two objects, not cloned.
            If ClsFrom IsNot Nothing AndAlso ClsField.FieldType.IsAssignableFrom(ClsFrom.FieldType) Then
                ClsField.SetValue(ObjVal_To, ClsFrom.GetValue(ObjVal_From))
            End If
        Next
    End Sub

    ''' <summary>
    ''' 種類毎の売上伝票(ヘッダーと明細)を標準の形(共通ヘッダーと共通明細)に変換する。
    ''' ヘッダーが売上伝票でなければ False
    ''' </summary>
    Public Function ChangeStdDenpyou(ByVal ObjVal_Header As Object, ByVal ObjVal_Meisai() As Object,
                                     ByRef ClsRef_Header As NSDSystemTable.NSDTbl_UriageCommonHeader,
                                     ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Common_Info) As Boolean
        ' TypeOf also accepts classes derived from NSDTbl_UriageCommonHeader.
        If Not TypeOf ObjVal_Header Is NSDSystemTable.NSDTbl_UriageCommonHeader Then Return False
        ClsRef_Header = New NSDSystemTable.NSDTbl_UriageCommonHeader
        CopyFields(ObjVal_Header, ClsRef_Header)
        ' Nothing gives a count of 0, and ReDim to -1 then yields an empty array rather than
        ' Nothing.
        Dim IntCount As Integer = If(ObjVal_Meisai Is Nothing, 0, ObjVal_Meisai.Length)
        ReDim ClsRef_Meisai(IntCount - 1)
        For IntLoopCnt As Integer = 0 To IntCount - 1
            ClsRef_Meisai(IntLoopCnt) = New NSDSystemTable.NSDTbl_Uriage_Meisai_Common_Info
            ' Each row gets its own new common record, filled from the matching input row.
            CopyFields(ObjVal_Meisai(IntLoopCnt), ClsRef_Meisai(IntLoopCnt))
        Next
        Return True
    End Function

End Class
