''' <summary>データの型の情報</summary>
Public Class NSDStrcInfo

    ''' <summary>フィールド(値)の型</summary>
    Public Enum NSD_FieldType As Integer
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

End Class
