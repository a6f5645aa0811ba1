''' <summary>CSV・レコード形式の取込設定</summary>
Public Class NSD_Denpyou_CSV_Info

    Public Enum NSD_D_CSV_DELIMITERS_STYLE
        STYLE_COMMA = 0
        STYLE_TAB
        STYLE_SP
        STYLE_SEMICOLON
        STYLE_COLON
        STYLE_VERTICALLINE
    End Enum

    ''' <summary>取引先名の取得元（管理テーブルか読込データか）</summary>
    Public Enum NSD_D_CSV_FILE_CUSTOMERNAME_STYLE
        STYLE_KanriTbl = 0
        STYLE_ReadData = 1
    End Enum

    ''' <summary>データ構造（ヘッダー明細同一行、ヘッダー・明細、ヘッダー・明細・フッター）</summary>
    Public Enum NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE
        STYLE_HeaderMeisaiEqualData = 0
        STYLE_HeaderMeisaiData = 1
        STYLE_HeaderMeisaiFooterData = 2
    End Enum

    ''' <summary>レコード長</summary>
    Public Enum NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE
        ''' <summary>
        ''' CRLF separates records by line breaks. The others give a fixed record length, and the
        ''' last two use a different length for the header record than for the other records.
        ''' </summary>
        STYLE_CRLF = 0
        STYLE_64
        STYLE_128
        STYLE_256
        STYLE_Header128_Other64
        STYLE_Header256_Other128
    End Enum

    ''' <summary>レコード末尾の改行コード</summary>
    Public Enum NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE
        ''' <summary>
        ''' Values 0 to 2 in order. STYLE_CrORLf accepts either character on its own.
        ''' </summary>
        STYLE_Nothing = 0
        STYLE_Crlf
        STYLE_CrORLf
    End Enum

    ''' <summary>設定の基準（列を指定する、既存のCSVから）</summary>
    Public Enum NSD_D_CSV_FILE_STD_STYLE
        Style_Setting_Columns = 0
        Style_Existing_CsvFile = 1
    End Enum

    ''' <summary>
    ''' Holds every import setting of one layout. NSD_DenpyoLayoutFile writes it field by field
    ''' under the field names, so renaming a public field changes its XML element name, and existing
    ''' files then lose that value when loaded.
    ''' </summary>
    Public Class NSD_CSV_FileInfo
        Implements ICloneable

        'ファイル形式
        Public Int_Delimiters As NSD_D_CSV_DELIMITERS_STYLE = NSD_D_CSV_DELIMITERS_STYLE.STYLE_COMMA
        ''' <summary>
        ''' The separator text used together with Int_Delimiters. The default "," matches
        ''' STYLE_COMMA.
        ''' </summary>
        Public Str_Delimiters As String = ","
        Public Int_DataStructure As NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE = NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
        ''' <summary>読み飛ばすタイトル行数（レコード形式では読み飛ばすレコード数）</summary>
        Public Int_TitleRowCount As Integer = 0
        ''' <summary>
        ''' One title row count for each data structure kind: the combined line, header plus detail,
        ''' and header, detail and footer separately.
        ''' </summary>
        Public Int_DispTitleRow_HeaderMeisaiEqual As Integer = 0
        Public Int_DispTitleRow_HeaderMeisai As Integer = 0
        Public Int_DispTitleRow_Header As Integer = 0
        Public Int_DispTitleRow_Meisai As Integer = 0
        Public Int_DispTitleRow_Footer As Integer = 0
        Public Int_RecodeSize As NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE = NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_CRLF
        Public Int_CrlfCode As NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE = NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_Crlf
        '伝票
        ''' <summary>専用伝票の種別（GetDenpyouExclusiveName の並び）</summary>
        Public Int_DenpyouStyle As Integer = 0
        ''' <summary>
        ''' Declared Integer but holds NSD_D_CSV_FILE_CUSTOMERNAME_STYLE values: 0 takes the name
        ''' from the management table and 1 takes it from the read data.
        ''' </summary>
        Public Int_CustomerNameStyle As Integer = NSD_D_CSV_FILE_CUSTOMERNAME_STYLE.STYLE_KanriTbl
        Public Int_CustomerGroupNo As Integer = 0
        ''' <summary>明細の空白行に設定する文字</summary>
        Public Bln_SetMeisaiSpace As Boolean = False
        Public Str_SetMeisaiSpace01 As String = Nothing
        Public Str_SetMeisaiSpace02 As String = Nothing
        '取引先・商品の変換（伝票種類ごとの NSD_CONVERT_* の値）
        Public Int_CustomerConvert_Hyakaten01 As Integer = 0
        Public Int_CustomerConvert_Hyakaten02 As Integer = 0
        Public Int_CustomerConvert_Kagu As Integer = 0
        Public Int_CustomerConvert_Kashi As Integer = 0
        Public Int_CustomerConvert_Gyousai As Integer = 0
        Public Int_CustomerConvert_TypeC As Integer = 0
        Public Int_CustomerConvert_TypeE As Integer = 0
        Public Int_CustomerConvert_Sports As Integer = 0
        Public Int_CustomerConvert_Turnaround As Integer = 0
        Public Int_GoodsConvert_Hyakaten01 As Integer = 0
        Public Int_GoodsConvert_Hyakaten02 As Integer = 0
        Public Int_GoodsConvert_Kagu As Integer = 0
        Public Int_GoodsConvert_Kashi As Integer = 0
        Public Int_GoodsConvert_Gyousai As Integer = 0
        Public Int_GoodsConvert_TypeC As Integer = 0
        Public Int_GoodsConvert_TypeE As Integer = 0
        Public Int_GoodsConvert_Sports As Integer = 0
        Public Int_GoodsConvert_Turnaround As Integer = 0
        '取込済みマーク
        Public Int_DataGetCheckMarkStyle As NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_STYLE = NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_NotCheck
        Public Int_DataGetCheckMark_Recode_State As Integer = 0
        Public Str_DataGetCheckMark_Recode As String = Nothing
        Public Int_DataGetCheckMark_CSV_MarkStyle As NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_CSV_MARKSTYLE = NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_CSV_MARKSTYLE.Style_SelectMark
        ''' <summary>マークを書く列（0から）</summary>
        Public Int_DataGetCheckMark_CSV_ColNo As Integer = 0
        Public Str_DataGetCheckMark_CSV_SelectMark As String = Nothing
        'データ変更（明細1行目の項目の範囲と明細行数：行ごとに同じ設定を繰り返す）
        Public IntCls_Meisai_1StartIndex As Integer = 0
        Public IntCls_Meisai_1EndIndex As Integer = -1
        Public IntCls_MaxMeisaiGyouCount As Integer = 0
        ''' <summary>
        ''' Deep-copied by Clone when it is set.
        ''' </summary>
        Public Cls_DataChangeInfo As NSD_DenpyoDataInfo.NSD_DDI_DataChangeInfo = Nothing
        Public Int_DataChangeInfoItem_SetDispCount As Integer = 0
        '読込データ種類ごとの項目の並び（NSDReadData_Type）
        Public Cls_DenpyouData_SelectedItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
        Public Cls_DenpyouData_SelectedHeaderFooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
        Public Cls_DenpyouData_SelectedHeaderItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
        Public Cls_DenpyouData_SelectedMeisaiItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
        Public Cls_DenpyouData_SelectedFooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

        ''' <summary>
        ''' Makes a shallow copy, then gives the copy its own data-change info and its own five item
        ''' arrays. The other fields are numbers, enums, Booleans or strings, so sharing them
        ''' through MemberwiseClone is harmless.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim ClsRet As NSD_CSV_FileInfo = DirectCast(MemberwiseClone(), NSD_CSV_FileInfo)
            With ClsRet
                If Cls_DataChangeInfo IsNot Nothing Then .Cls_DataChangeInfo = DirectCast(Cls_DataChangeInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DataChangeInfo)
                .Cls_DenpyouData_SelectedItemInfo = NSD_DenpyoDataInfo.CloneArray(Cls_DenpyouData_SelectedItemInfo)
                .Cls_DenpyouData_SelectedHeaderFooterItemInfo = NSD_DenpyoDataInfo.CloneArray(Cls_DenpyouData_SelectedHeaderFooterItemInfo)
                .Cls_DenpyouData_SelectedHeaderItemInfo = NSD_DenpyoDataInfo.CloneArray(Cls_DenpyouData_SelectedHeaderItemInfo)
                .Cls_DenpyouData_SelectedMeisaiItemInfo = NSD_DenpyoDataInfo.CloneArray(Cls_DenpyouData_SelectedMeisaiItemInfo)
                .Cls_DenpyouData_SelectedFooterItemInfo = NSD_DenpyoDataInfo.CloneArray(Cls_DenpyouData_SelectedFooterItemInfo)
            End With
            Return ClsRet
        End Function
    End Class

End Class
