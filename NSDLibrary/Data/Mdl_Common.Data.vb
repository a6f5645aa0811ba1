Partial Public Module Mdl_Common

    ''' <summary>テーブル定義(テーブル番号、自社情報、取引先グループ)</summary>
    Public ClsPub_Table As NSDSystemTable = Nothing

    ''' <summary>システムのデータファイル(台帳と伝票)の読み書き</summary>
    Public ClsPub_DataFile As NSDDataFile = Nothing

    ''' <summary>テーブルの項目定義(登録項目)</summary>
    Public ClsPub_SystemTableWrite As TblWrite.CYRIBEXSystemTableWrite = Nothing

End Module
