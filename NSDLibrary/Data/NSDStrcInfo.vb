''' <summary>データの型の情報</summary>
Public Class NSDStrcInfo

    ''' <summary>フィールド(値)の型</summary>
    Public Enum NSD_FieldType As Integer
        ''' <summary>
        ''' Type_Unknown is 0, so an unset NSD_FieldType reads as unknown. The later members take 1,
        ''' 2, … in declaration order, so inserting a member renumbers every member after it.
        ''' </summary>
        Type_Unknown = 0
        Type_String
        Type_Boolean
        Type_Byte
        Type_SByte
        Type_Char
        Type_Date
        Type_Datetime
        Type_Decimal
        Type_Double
        Type_Single
        Type_Enum
        Type_Short
        Type_Int16
        Type_Integer
        Type_Int32
        Type_Long
        Type_Int64
        Type_UShort
        Type_UInt16
        Type_UInteger
        Type_UInt32
        Type_ULong
        Type_UInt64
        Type_Intptr
        Type_UIntptr
    End Enum

    ''' <summary>フィールドの型を返す（日付はType_Date、列挙型はType_Enum、その他の型はType_Unknown）</summary>
    Public Function GetOneFieldType(ByVal Val_Field As Reflection.FieldInfo) As NSD_FieldType
        Dim TypeLoc As Type = Val_Field.FieldType
        ' Enums are tested before GetTypeCode because Type.GetTypeCode gives an enum its
        ' underlying integer code. Without this check an Integer-backed enum would come back as
        ' Type_Integer.
        If TypeLoc.IsEnum Then Return NSD_FieldType.Type_Enum
        ' Each alias pair maps to its first name: Int16 to Type_Short, Int32 to Type_Integer,
        ' Int64 to Type_Long and DateTime to Type_Date. Type_Int16, Type_Int32, Type_Datetime and
        ' the like are not returned here.
        Select Case Type.GetTypeCode(TypeLoc)
            Case TypeCode.String : Return NSD_FieldType.Type_String
            Case TypeCode.Boolean : Return NSD_FieldType.Type_Boolean
            Case TypeCode.Byte : Return NSD_FieldType.Type_Byte
            Case TypeCode.SByte : Return NSD_FieldType.Type_SByte
            Case TypeCode.Char : Return NSD_FieldType.Type_Char
            Case TypeCode.DateTime : Return NSD_FieldType.Type_Date
            Case TypeCode.Decimal : Return NSD_FieldType.Type_Decimal
            Case TypeCode.Double : Return NSD_FieldType.Type_Double
            Case TypeCode.Single : Return NSD_FieldType.Type_Single
            Case TypeCode.Int16 : Return NSD_FieldType.Type_Short
            Case TypeCode.Int32 : Return NSD_FieldType.Type_Integer
            Case TypeCode.Int64 : Return NSD_FieldType.Type_Long
            Case TypeCode.UInt16 : Return NSD_FieldType.Type_UShort
            Case TypeCode.UInt32 : Return NSD_FieldType.Type_UInteger
            Case TypeCode.UInt64 : Return NSD_FieldType.Type_ULong
        End Select
        ' IntPtr and UIntPtr have TypeCode.Object, so they pass through the Select and are matched
        ' by identity here. Any other type, such as Nullable(Of Integer), an array or a class,
        ' gets Type_Unknown.
        If TypeLoc Is GetType(IntPtr) Then Return NSD_FieldType.Type_Intptr
        If TypeLoc Is GetType(UIntPtr) Then Return NSD_FieldType.Type_UIntptr
        Return NSD_FieldType.Type_Unknown
    End Function

End Class
