''' <summary>伝票読込定義情報（読込ファイルの種類、文字コード、CSV/レコードの取込設定）</summary>
Public Class NSD_Denpyo_ReadData_Info
    Implements ICloneable

    ''' <summary>読込ファイルの種類</summary>
    Public Enum NSD_Denpyo_ReadFile_Style
        Style_Csv = 0
        Style_RecodeType = 1
    End Enum

    ''' <summary>
    ''' Csv reads delimited text. RecodeType reads records, whose length comes from
    ''' Cls_Csv_Info.Int_RecodeSize.
    ''' </summary>
    Public Int_ReadFileStyle As NSD_Denpyo_ReadFile_Style = NSD_Denpyo_ReadFile_Style.Style_Csv
    ''' <summary>読込ファイルの文字コード（既定は Shift-JIS）</summary>
    Public Cls_Encode As Text.Encoding = Text.Encoding.GetEncoding(932)
    ''' <summary>伝票種類（NSD_DENPYOU_KIND）</summary>
    Public IntCls_DenpyouStyle As NSD_DenpyoDataInfo.NSD_DENPYOU_KIND = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Unknown
    Public StrCls_DenpyouName As String = Nothing
    ''' <summary>最後に読み込んだデータファイル</summary>
    Public StrCls_ReadFile As String = Nothing
    ''' <summary>
    ''' The CSV or record import settings. Clone gives the copy its own instance.
    ''' </summary>
    Public Cls_Csv_Info As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo = Nothing
    ''' <summary>取引先グループの計算・印字設定（複製しても同じものを指す。読込データ構造設定をキャンセルしても
    ''' 取消線・算出印字の詳細設定で保存した内容は残る）</summary>
    Public Cls_GroupItemInfo As NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info = Nothing

    ''' <summary>
    ''' Makes a shallow copy, then gives the copy its own encoding and CSV settings so that editing
    ''' the clone does not change this object. Cls_GroupItemInfo stays shared, and strings can be
    ''' shared because they are immutable.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim ClsRet As NSD_Denpyo_ReadData_Info = DirectCast(MemberwiseClone(), NSD_Denpyo_ReadData_Info)
        If Cls_Encode IsNot Nothing Then ClsRet.Cls_Encode = DirectCast(Cls_Encode.Clone, Text.Encoding)
        If Cls_Csv_Info IsNot Nothing Then ClsRet.Cls_Csv_Info = DirectCast(Cls_Csv_Info.Clone, NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo)
        Return ClsRet
    End Function

End Class
