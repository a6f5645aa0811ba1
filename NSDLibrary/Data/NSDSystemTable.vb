''' <summary>
''' システムのテーブル(台帳)定義: テーブル番号、データファイル番号、自社情報、取引先グループ情報。
''' テーブル番号はそのままデータファイル番号でもある(IntPub_TableFileNo)。
''' </summary>
Partial Public Class NSDSystemTable

    ''' <summary>テーブル番号</summary>
    Public Enum TableNo As Integer
        ''' <summary>
        ''' Default of TableName. It lies outside IntPub_TableFileNo, so check for it before using a
        ''' table number as an index.
        ''' </summary>
        Tbl_Unknown = -1
        ''' <summary>
        ''' Members without a value count up by one from here. Tbl_CustomerCommonInfo is 3,
        ''' Tbl_GoodsCommonInfo is 14, Tbl_CustomerGroup is 28 and Tbl_KaguEigyousyo is 34.
        ''' </summary>
        Tbl_ServerKanri = 0
        Tbl_ClientKanri
        Tbl_CustomerInfo
        Tbl_CustomerCommonInfo
        Tbl_CustomerHyakaten1Info
        Tbl_CustomerHyakaten02Info
        Tbl_CustomerKaguInfo
        Tbl_CustomerKashiInfo
        Tbl_CustomerGyousaiInfo
        Tbl_CustomerTypeCInfo
        Tbl_CustomerTypeEInfo
        Tbl_CustomerSportsInfo
        Tbl_CustomerTurnaroundInfo
        Tbl_CustomerOtodokeListInfo
        Tbl_GoodsCommonInfo
        Tbl_GoodsHyakaten1Info
        Tbl_GoodsHyakaten02Info
        Tbl_GoodsKaguInfo
        Tbl_GoodsKashiInfo
        Tbl_GoodsGyousaiInfo
        Tbl_GoodsTypeCInfo
        Tbl_GoodsTypeEInfo
        Tbl_GoodsSportsInfo
        Tbl_GoodsTurnaroundInfo
        Tbl_GoodsYAMATOInfo
        Tbl_GoodsSagawaInfo
        Tbl_GoodsSeinouInfo
        Tbl_GoodsYubinInfo
        Tbl_CustomerGroup
        Tbl_Tanka
        Tbl_Tantousya
        Tbl_OtodokeInfo
        Tbl_NyukinDenpyou
        Tbl_NyukinDenpyouMeisai
        Tbl_KaguEigyousyo
        ''' <summary>
        ''' This jumps to 37, so 35 and 36 belong to no table, although the constructor still gives
        ''' them file numbers. The members after it run from 38 to 42.
        ''' </summary>
        Tbl_UriageDenpyou = 37
        Tbl_UriageDenpyouMeisai
        Tbl_SiireDenpyou
        Tbl_SiireDenpyouMeisai
        Tbl_SiharaiDenpyou
        Tbl_SiharaiDenpyouMeisai
        ''' <summary>
        ''' Tbl_End is 43, one past the last table, and sets the length of IntPub_TableFileNo. It is
        ''' not a table itself.
        ''' </summary>
        Tbl_End
        '明細の入力項目(登録項目)は明細ファイルと同じ番号
        Tbl_NyukinMeisai = Tbl_NyukinDenpyouMeisai
        ''' <summary>
        ''' These aliases share their values with the Meisai file members. Select Case and
        ''' comparisons therefore treat Tbl_UriageMeisai and Tbl_UriageDenpyouMeisai (38) as the
        ''' same table, and ToString on such a value may return either name.
        ''' </summary>
        Tbl_UriageMeisai = Tbl_UriageDenpyouMeisai
        Tbl_SiireMeisai = Tbl_SiireDenpyouMeisai
        Tbl_SiharaiMeisai = Tbl_SiharaiDenpyouMeisai
    End Enum

    ''' <summary>テーブル名(ClsPub_Table.TableName.Tbl_XXX で GetFileInfo に渡すテーブル番号を得る)</summary>
    Public ReadOnly TableName As TableNo = TableNo.Tbl_Unknown

    ''' <summary>テーブル番号毎のデータファイル番号</summary>
    Public ReadOnly IntPub_TableFileNo() As Integer

    Public Sub New()
        ' Tbl_End - 1 is the upper bound, so the array has 43 slots, indices 0 to 42.
        ReDim IntPub_TableFileNo(TableNo.Tbl_End - 1)
        ' Each slot holds its own index, so a table's file number is its table number. For
        ' example, Tbl_UriageDenpyou 37 maps to file 37.
        For IntLoopCnt As Integer = 0 To IntPub_TableFileNo.Length - 1
            IntPub_TableFileNo(IntLoopCnt) = IntLoopCnt
        Next
    End Sub

End Class

Partial Public Class NSDSystemTable

    ''' <summary>
    ''' Kind k (1 to 9) uses element k - 1 as the class name part, in the same order as
    ''' NSD_URIAGE_DENPYOU_HEADER_KIND. The length, 9, also bounds both the kind check below and the
    ''' loop in TableDefinitions.
    ''' </summary>
    Private Shared ReadOnly StrCst_Kinds() As String = {"Hyakaten01", "Hyakaten02", "Kagu", "Kashi", "Gyousai", "TypeC", "TypeE", "Sports", "Turnaround"}

    ''' <summary>
    ''' 新しい行データ: 売上伝票ヘッダー/明細は伝票の種類(1～9、NSD_URIAGE_DENPYOU_HEADER_KIND)毎のクラス、
    ''' その他のテーブルはテーブルのクラス。無ければ Nothing
    ''' </summary>
    Public Function GetNewTableData(ByVal IntVal_TableNo As TableNo, ByVal IntVal_Kind As Integer) As Object
        Dim StrName As String = Nothing
        Select Case IntVal_TableNo
            Case TableNo.Tbl_UriageDenpyou, TableNo.Tbl_UriageMeisai
                ' Kinds outside 1 to 9, including 0, give Nothing instead of an index error.
                If IntVal_Kind < 1 OrElse IntVal_Kind > StrCst_Kinds.Length Then Return Nothing
                ' For example, Tbl_UriageDenpyou with kind 3 builds
                ' NSDTbl_Uriage_Header_Kagu_Info, and the meisai table with kind 8 builds
                ' NSDTbl_Uriage_Meisai_Sports_Info.
                StrName = "NSDTbl_Uriage_" & If(IntVal_TableNo = TableNo.Tbl_UriageDenpyou, "Header_", "Meisai_") & StrCst_Kinds(IntVal_Kind - 1) & "_Info"
            Case Else
                ' Other tables get a fresh instance of the runtime type of the sample record in
                ' element 2 of their definition. The sales tables never reach this branch, which
                ' keeps TableDefinitions, which calls back here for them, from recursing.
                For Each ClsDef As Object() In TableDefinitions()
                    If CType(ClsDef(0), TableNo) = IntVal_TableNo Then Return Activator.CreateInstance(ClsDef(2).GetType())
                Next
                ' A table with no definition, such as Tbl_NyukinDenpyou or Tbl_SiireDenpyou, has
                ' no record class here.
                Return Nothing
        End Select
        ' The lookup uses default binding, so the built name must match a public nested class of
        ' NSDSystemTable exactly, including case.
        Return Activator.CreateInstance(GetType(NSDSystemTable).GetNestedType(StrName))
    End Function

    ''' <summary>
    ''' データファイルのあるテーブル: {テーブル番号, 表示名, レコードのクラス(の配列), 索引毎のフィールド名}
    ''' </summary>
    Friend Shared Function TableDefinitions() As Object()()
        ' Position i of these lists holds the record for kind i + 1, in StrCst_Kinds order.
        Dim ClsHeaders As New List(Of Object)
        Dim ClsMeisais As New List(Of Object)
        ' GetNewTableData is an instance method, so a throwaway instance is needed to call it.
        Dim ClsTable As New NSDSystemTable
        For IntKind As Integer = 1 To StrCst_Kinds.Length
            ClsHeaders.Add(ClsTable.GetNewTableData(TableNo.Tbl_UriageDenpyou, IntKind))
            ClsMeisais.Add(ClsTable.GetNewTableData(TableNo.Tbl_UriageMeisai, IntKind))
        Next
        ' Element 0 is the code field and element 1 the name field. The definitions below share
        ' these arrays rather than copying them.
        Dim StrNo()() As String = {New String() {"Str_No"}, New String() {"Str_Name"}}
        '取引先の 6 は取込コード(002 の Connect_Customer、2～5 は使われないのでコード)
        Dim ClsDefs As New List(Of Object())
        '取引先・商品の種類毎の台帳(共通情報の Int64_LinkDataID から引く)
        For IntTable As TableNo = TableNo.Tbl_CustomerHyakaten1Info To TableNo.Tbl_GoodsYubinInfo
            ' The common goods table is added after the loop with its own indexes.
            If IntTable = TableNo.Tbl_GoodsCommonInfo Then Continue For
            ' This drops the "Tbl_" prefix, so Tbl_GoodsKaguInfo becomes GoodsKaguInfo and the
            ' class looked up is NSDTbl_GoodsKaguInfo. IgnoreCase lets names like GoodsYAMATOInfo
            ' match whatever casing the class uses.
            Dim StrName As String = IntTable.ToString().Substring(4)
            Dim ClsType As Type = GetType(NSDSystemTable).GetNestedType("NSDTbl_" & StrName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.IgnoreCase)
            '百貨店01の商品は 1:品名 2:A欄 5:取込コードで照合する(002 の Connect_Goods、他の索引はコード)
            Dim StrIndex()() As String = If(IntTable = TableNo.Tbl_GoodsHyakaten1Info, {StrNo(0), New String() {"Str_HinName"}, New String() {"Str_A"}, StrNo(0), StrNo(0), New String() {"Str_DGetCode"}}, New String()() {})
            ' For example, CustomerKaguInfo is shown as 取引先台帳(CustomerKaguInfo). Every name not
            ' starting with Customer, carrier tables included, is shown as 商品台帳(...).
            ClsDefs.Add(New Object() {IntTable, If(StrName.StartsWith("Customer"), "取引先台帳(", "商品台帳(") & StrName & ")", Activator.CreateInstance(ClsType), StrIndex})
        Next
        ' The fixed tables follow the loop entries. For the two sales tables, element 2 holds an
        ' array of nine records, one per kind, instead of a single record. The header index list
        ' also includes composite keys such as customer plus slip date.
        Return ClsDefs.Concat(New Object()() {
            New Object() {TableNo.Tbl_ServerKanri, "自社台帳", New NSDMyCompany_Info.NSDMyInfo_MyName, New String()() {}},
            New Object() {TableNo.Tbl_CustomerCommonInfo, "取引先台帳", New NSDTbl_CustomerCommonInfo, New String()() {StrNo(0), StrNo(1), StrNo(0), StrNo(0), StrNo(0), StrNo(0), New String() {"Str_DataTrikomiCode"}}},
            New Object() {TableNo.Tbl_GoodsCommonInfo, "商品台帳", New NSDTbl_GoodsCommonInfo, StrNo},
            New Object() {TableNo.Tbl_CustomerGroup, "取引先グループ台帳", New NSDCustomerGroup_Info.NSDCustomerGroupItem_Info, New String()() {New String() {"Int_GroupNo"}}},
            New Object() {TableNo.Tbl_Tanka, "単価台帳", New NSDTbl_Tanka, StrNo},
            New Object() {TableNo.Tbl_Tantousya, "担当者台帳", New NSDTbl_Tantousya, StrNo},
            New Object() {TableNo.Tbl_OtodokeInfo, "お届け先台帳", New NSDTbl_OtodokeInfo, New String()() {StrNo(1)}},
            New Object() {TableNo.Tbl_UriageDenpyou, "売上伝票", ClsHeaders.ToArray(), New String()() {
                New String() {"Str_JisyaDenpyouNo"}, New String() {"Date_DenpyouDay"}, New String() {"Str_CustomerLinkNo"},
                New String() {"Str_AitesakiDenpyouNo"}, New String() {"Str_CustomerLinkNo", "Date_DenpyouDay"}, New String() {"Date_SeikyuDay"},
                New String() {"Int_DenpyouKind"}, New String() {"Int_DenpyouKind", "Date_DenpyouDay"},
                New String() {"Str_CustomerLinkNo", "Date_SeikyuDay", "Date_DenpyouDay"}}},
            New Object() {TableNo.Tbl_UriageDenpyouMeisai, "売上明細", ClsMeisais.ToArray(), New String()() {New String() {"Str_DenpyouAtamagakiID"}}}
        }).ToArray()
    End Function

End Class

Partial Public Class NSDSystemTable

    ''' <summary>自社伝票番号の採番方法</summary>
    Public Class NSDDenpyouNo_Info
        ''' <summary>0:通番 1:伝票日付の年月毎の通番</summary>
        Public Int_DenpyoNoStyle As Integer = 0

        ''' <summary>年月毎の通番に使う日付のフィールド名</summary>
        Public Function GetYmdFieldName() As String
            ' The name is the same whatever Int_DenpyoNoStyle holds.
            Return "Date_DenpyouDay"
        End Function
    End Class

End Class
