Partial Public Class NSDDataFile

    ''' <summary>データファイル番号(テーブル番号と同じ値)</summary>
    Public Enum NSD_FILE_NO As Integer
        ''' <summary>
        ''' Each member takes its value from NSDSystemTable.TableNo, so it can be passed wherever a
        ''' file number is expected. GetFileInfo looks it up with CInt.
        ''' </summary>
        Customer_CustomerCommon = NSDSystemTable.TableNo.Tbl_CustomerCommonInfo
        Customer_D_Hyakaten = NSDSystemTable.TableNo.Tbl_CustomerHyakaten1Info
        Goods_GoodsCommon = NSDSystemTable.TableNo.Tbl_GoodsCommonInfo
        Tbl_Otodokeinfo = NSDSystemTable.TableNo.Tbl_OtodokeInfo
    End Enum

    ''' <summary>利用区分(検索キーの先頭2桁)</summary>
    Public Enum NSD_DATA_USE_KIND As Integer
        ''' <summary>
        ''' GetRecordKey writes the kind as two digits: USE_UNKNOWN becomes "00" and USE_OK "01".
        ''' Records whose class has no Int_UseKind field also get "00".
        ''' </summary>
        USE_UNKNOWN = 0
        USE_OK = 1
    End Enum

    ''' <summary>検索キーの取得条件</summary>
    Public Enum NSD_SEARCH_GET_STYLE As Integer
        ''' <summary>
        ''' IsKeyMatch treats every value other than GET_EQUAL and GET_GT_EQUAL as less than or
        ''' equal.
        ''' </summary>
        GET_EQUAL = 0
        GET_GT_EQUAL
        GET_LT_EQUAL
    End Enum

    ''' <summary>検索結果の並び(SMALL:小さい順、LARGE:大きい順)</summary>
    Public Enum NSD_SEARCH_GET_STYLE_LARGE_SAMLL As Integer
        ''' <summary>
        ''' SMALL is ascending ordinal order of the tab-joined keys; LARGE is the same list
        ''' reversed.
        ''' </summary>
        STYLE_SMALL = 0
        STYLE_LARGE
    End Enum

    ''' <summary>テキストボックスが参照するテーブルの種類</summary>
    Public Enum NSD_DATA_TABLE_STYLE As Integer
        STYLE_UNKNOWN = 0
    End Enum

    ''' <summary>伝票データの構成</summary>
    Public Enum NSD_DENPYOU_DATA_STYLE As Integer
        STYLE_HEAD_MEISAI = 0
    End Enum

    ''' <summary>ヘッダーと明細のつなぎ方(明細にヘッダーのIDを持つ)</summary>
    Public Enum NSD_DENPYOU_DATA_LINK_STYLE As Integer
        STYLE_HEAD_DATA_IN_MEISAI_ID = 0
    End Enum

    ''' <summary>伝票の読込範囲</summary>
    Public Enum NSD_DENPYOU_READ_STYLE As Integer
        STYLE_HEADER_AND_MEISAI = 0
    End Enum

    ''' <summary>伝票の種類(ヘッダーの Int_DenpyouKind と同じ値)</summary>
    Public Enum NSD_DENPYOU_MEISAI_DATA_STYLE As Integer
        ''' <summary>
        ''' Values start at 1, so a 0 in Int_DenpyouHeaderDataStyleNo means the header class has no
        ''' Int_DenpyouKind field.
        ''' </summary>
        STYLE_Hyakaten01 = 1
        STYLE_Hyakaten02
        STYLE_Kagu
        STYLE_Kashi
        STYLE_Gyousai
        STYLE_TypeC
        STYLE_TypeE
        STYLE_Sports
        STYLE_TurnAround
    End Enum

    ''' <summary>伝票データの書込状態</summary>
    Public Enum NSD_DENPYOU_WRITE_DATA_STYLE As Integer
        STYLE_GET_DATA = 1
    End Enum

    ''' <summary>データファイル処理のエラー番号</summary>
    Public Enum NSD_DATAFILE_ERROR_NO As Integer
        ''' <summary>
        ''' Error codes by source: ERR_NOT_FOUND comes from Read_DataFile when the record number is
        ''' absent. ERR_CHANGED comes from Write_DenpyouFile when WriteRecord returns -1. ERR_FILE
        ''' comes from any caught exception.
        ''' </summary>
        ERR_SUCCESS = 0
        ERR_FILE
        ERR_NOT_FOUND
        ERR_CHANGED
    End Enum

    ''' <summary>テーブル名(UseTableName の要素)</summary>
    Public Class NSD_DataFileInfoName
        ''' <summary>内部名(ファイル名)</summary>
        Public Name As String
        ''' <summary>表示名(例:取引先台帳)</summary>
        Public Title As String
        ''' <summary>
        ''' The same number is this entry's index in UseTableName.
        ''' </summary>
        Public FileNo As Integer
        ''' <summary>
        ''' Returning Title makes an entry show its display name wherever it is turned into text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Title
        End Function
    End Class

    ''' <summary>データファイル情報</summary>
    Public Class NSD_DataFileInfo
        ''' <summary>
        ''' The key in the file-info dictionary; Name is the file name without ".txt".
        ''' </summary>
        Public FileNo As Integer
        Public Name As String
        ''' <summary>レコードのクラス(伝票ヘッダーのように複数あるときは配列)</summary>
        Public FileClass As Object
        ''' <summary>検索情報(索引毎のフィールド名)</summary>
        Public SearchInfo() As NSD_SEARCH_DATA_NAME_INFO
    End Class

    ''' <summary>索引1つ分のフィールド名</summary>
    Public Class NSD_SEARCH_DATA_NAME_INFO
        ''' <summary>
        ''' GetInputSearchKeyData compares every field in this order. Read_DenpyouFile and
        ''' GetSearchOneData use only element 0.
        ''' </summary>
        Public FieldNames() As String
    End Class

    ''' <summary>検索キー1フィールド分</summary>
    Public Class NSD_SEARCH_KEY_FIELD_INFO
        Public FieldName As String
        ''' <summary>
        ''' SetDataClassSearchKeyData takes only element 0.
        ''' </summary>
        Public SearchData() As String
    End Class

    ''' <summary>検索キー(索引のフィールド分)</summary>
    Public Class NSD_SEARCH_KEY_FIELDS_INFO
        Public Item() As NSD_SEARCH_KEY_FIELD_INFO
    End Class

    ''' <summary>検索の引数(開始キーと終了キー)</summary>
    Public Class NSD_SEARCH_ARGUMENT_INFO
        Public Cls_FileInfo As NSD_DataFileInfo
        Public Int_SearchInfoNo As Integer
        ''' <summary>
        ''' Element i is matched against the key of field i, so the array needs one entry per index
        ''' field.
        ''' </summary>
        Public StrCls_StartKey() As String
        ''' <summary>Nothing なら終了条件なし</summary>
        Public StrCls_EndKey() As String
    End Class

    ''' <summary>検索で得たレコード</summary>
    Public Class NSD_DATA_SearchKeyInfo
        Public Int64_RecodeNo As Long
        ''' <summary>
        ''' Keys in FieldNames order; they are the sort key for the results.
        ''' </summary>
        Public StrCls_Key() As String
    End Class

    ''' <summary>検索中の1件毎の確認(Bln_Stop=True で中止)</summary>
    Public Class NSD_SEARCH_ONE_DATA_CHECK_INFO
        Public Int64_RecodeNo As Long
        ''' <summary>
        ''' Read right after the event is raised; True sets SearchStop and ends the search with
        ''' False.
        ''' </summary>
        Public Bln_Stop As Boolean
    End Class

    ''' <summary>伝票(ヘッダーと明細)の読み書き情報</summary>
    Public Class NSD_DENPYOU_DATA_STYLE_INFO
        Public Int_DataStyle As NSD_DENPYOU_DATA_STYLE
        Public Int_HeaderMeisaiLinkStyle As NSD_DENPYOU_DATA_LINK_STYLE
        Public Int_HeaderFileNo() As Integer
        ''' <summary>
        ''' Nothing or 0 at element 0 means a new header. Write_DenpyouFile replaces this array with
        ''' one holding the written record number.
        ''' </summary>
        Public Int64_HeaderRecodeNo() As Long
        Public Int32_HeaderChangeCount() As Int32
        Public Cls_HeaerData() As Object
        ''' <summary>読み込んだ伝票の種類(NSD_DENPYOU_MEISAI_DATA_STYLE)</summary>
        Public Int_DenpyouHeaderDataStyleNo() As Integer
        Public Int_MeisaiFileNo() As Integer
        ''' <summary>
        ''' Paired by position with Cls_MeisaiData. Write_DenpyouFile deletes the old record for any
        ''' position beyond the new data.
        ''' </summary>
        Public Int64_MeisaiRecodeNo() As Long
        Public Int32_MeisaiChangeCount() As Int32
        Public Cls_MeisaiData() As Object
        ''' <summary>ヘッダーの、明細とつなぐIDのフィールド名</summary>
        Public Str_HeaderMeisaiId_Field As String
        ''' <summary>明細の、ヘッダーのIDを持つフィールド名</summary>
        Public Str_MeisaiHeaderId_Field As String
        ''' <summary>明細ファイルで、ヘッダーのIDを引く索引番号</summary>
        Public Int_MeisaiHeaderID_SearchNo As Integer
        ''' <summary>自社伝票番号のフィールド名(空なら採番する)</summary>
        Public Str_DenpyouNoField As String
        ''' <summary>採番方法(0:通番、1:年月毎の通番)</summary>
        Public Int_DenpyouNoStyle As Integer
        ''' <summary>年月毎の通番に使う日付フィールド名</summary>
        Public Str_DenpyouNoStyleYMField As String
        ''' <summary>相手先伝票番号のフィールド名(自動設定するとき自社伝票番号を入れる)</summary>
        Public Str_Aitesaki_DenpyouNo_Field() As String
        Public Bln_Aitesaki_DenpyouNoAutoSetting As Boolean
        ''' <summary>
        ''' A positive value keeps only that many trailing digits of the number.
        ''' </summary>
        Public Int_Aitesaki_DenpyouNoAutoSettingKetaNo As Integer
        ''' <summary>
        ''' With this flag, a shortened number is zero-padded to the digit count.
        ''' </summary>
        Public Bln_Aitesaki_DenpyouNoAutoSettingZero As Boolean
    End Class

    ''' <summary>
    ''' Both parameters are ByRef, and the search reads Bln_Stop from the info object after raising
    ''' the event.
    ''' </summary>
    Public Delegate Sub SearchOneDataCheckEventHandler(ByRef sender As Object, ByRef ObjRef_Info As NSD_SEARCH_ONE_DATA_CHECK_INFO)
    Public Delegate Sub SearchGetOneDataEventHandler(ByRef sender As Object, ByRef ObjRef_Info As NSD_DATA_SearchKeyInfo)

End Class
