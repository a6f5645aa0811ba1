Partial Public Class NSDSystemTable

    ''' <summary>
    ''' Stays Nothing until MyCompanyInfo is first read. That getter builds it once and returns the
    ''' same object on later reads.
    ''' </summary>
    Private ClsCls_MyCompanyInfo As NSDMyCompany_Info = Nothing
    ''' <summary>
    ''' Works as the same once-only cache, here for MyCustomerGroupInfo.
    ''' </summary>
    Private ClsCls_MyCustomerGroupInfo As NSDCustomerGroup_Info = Nothing

    ''' <summary>全レコード(ClsPub_DataFile から、レコードNo順)</summary>
    Private Shared Function ReadAll(ByVal IntVal_TableNo As TableNo) As List(Of Object)
        ' Callers Cast the result to one record class, so an element of any other type makes
        ' enumeration throw InvalidCastException.
        Return Mdl_Common.ClsPub_DataFile.ReadAllData(IntVal_TableNo)
    End Function

    ''' <summary>自社情報(初めて使うとき自社台帳から読む)</summary>
    Public ReadOnly Property MyCompanyInfo() As NSDMyCompany_Info
        Get
            If ClsCls_MyCompanyInfo Is Nothing Then
                ClsCls_MyCompanyInfo = New NSDMyCompany_Info
                ' Each table record becomes one Cls_MyName entry in the order ReadAll returns
                ' them, and Item(i) reads entry i.
                ClsCls_MyCompanyInfo.Cls_MyName = ReadAll(TableNo.Tbl_ServerKanri).Cast(Of NSDMyCompany_Info.NSDMyInfo_MyName).ToArray()
            End If
            Return ClsCls_MyCompanyInfo
        End Get
    End Property

    ''' <summary>取引先グループ情報(初めて使うとき取引先グループ台帳から読む)</summary>
    Public ReadOnly Property MyCustomerGroupInfo() As NSDCustomerGroup_Info
        Get
            If ClsCls_MyCustomerGroupInfo Is Nothing Then
                ClsCls_MyCustomerGroupInfo = New NSDCustomerGroup_Info
                ' Records whose group number lies outside 0 to 255 are dropped first. The array
                ' sized next therefore has at most 256 slots, and every kept number is a valid
                ' index.
                Dim ClsItems As List(Of NSDCustomerGroup_Info.NSDCustomerGroupItem_Info) = ReadAll(TableNo.Tbl_CustomerGroup).
                    Cast(Of NSDCustomerGroup_Info.NSDCustomerGroupItem_Info).Where(Function(i) i.Int_GroupNo >= 0 AndAlso i.Int_GroupNo <= 255).ToList()
                ' グループNo 0 から台帳にある最大のNoまで
                ReDim ClsCls_MyCustomerGroupInfo.Cls_Item(ClsItems.Select(Function(i) i.Int_GroupNo).DefaultIfEmpty(0).Max())
                ' The array's Length is the largest kept group number plus one; with no kept
                ' records, DefaultIfEmpty(0) still gives one slot. Example: groups 2 and 5 give
                ' slots 0 to 5. Each slot gets a placeholder carrying only its number, so slots 0,
                ' 1, 3 and 4 are not Nothing.
                For IntNo As Integer = 0 To ClsCls_MyCustomerGroupInfo.Cls_Item.Length - 1
                    ClsCls_MyCustomerGroupInfo.Cls_Item(IntNo) = New NSDCustomerGroup_Info.NSDCustomerGroupItem_Info With {.Int_GroupNo = IntNo}
                Next
                ' Real records replace the placeholders by group number. If two records share a
                ' number, the one later in ReadAll order stays.
                For Each ClsItem As NSDCustomerGroup_Info.NSDCustomerGroupItem_Info In ClsItems
                    ClsCls_MyCustomerGroupInfo.Cls_Item(ClsItem.Int_GroupNo) = ClsItem
                Next
            End If
            Return ClsCls_MyCustomerGroupInfo
        End Get
    End Property

    ''' <summary>自社情報: 自社が使う伝票(自社台帳の1レコードが1伝票)</summary>
    Public Class NSDMyCompany_Info

        ''' <summary>自社が使う伝票の名称と種類</summary>
        Public Class NSDMyInfo_MyName
            ''' <summary>伝票名</summary>
            Public DenpyouName As String
            ''' <summary>専用伝票の大分類(NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO)</summary>
            Public DenpyouLargeStyle As Integer
            ''' <summary>売上伝票ヘッダーの種類(NSD_URIAGE_DENPYOU_HEADER_KIND)</summary>
            Public UriageDenpyouHeaderStyle As Integer
            ''' <summary>使用する</summary>
            Public Bln_Use As Boolean = True
        End Class

        ''' <summary>
        ''' Starts as an empty array rather than Nothing, so GetUsedFlags and Item can run before
        ''' any record is assigned.
        ''' </summary>
        Public Cls_MyName() As NSDMyInfo_MyName = New NSDMyInfo_MyName() {}

        ''' <summary>i 番目の伝票を使うか</summary>
        Default Public ReadOnly Property Item(ByVal IntVal_Index As Integer) As Boolean
            Get
                Return Cls_MyName(IntVal_Index).Bln_Use
            End Get
        End Property

        ''' <summary>使う伝票の ObjVal_Style の値(0～IntVal_Max)毎に、使う伝票があるか</summary>
        Private Function GetUsedFlags(ByVal IntVal_Max As Integer, ByVal ClsVal_Style As Func(Of NSDMyInfo_MyName, Integer)) As Boolean()
            Dim BlnUsed(IntVal_Max) As Boolean
            For Each ClsName As NSDMyInfo_MyName In Cls_MyName
                Dim IntStyle As Integer = ClsVal_Style(ClsName)
                ' Only used entries with a style from 1 to IntVal_Max set a flag, so index 0 stays
                ' False and out-of-range styles are ignored. Example: IntVal_Max 4 with used
                ' styles 2, 2 and 7 gives True only at index 2.
                If ClsName.Bln_Use AndAlso IntStyle > 0 AndAlso IntStyle <= IntVal_Max Then BlnUsed(IntStyle) = True
            Next
            Return BlnUsed
        End Function

        ''' <summary>ヘッダーの種類(NSD_URIAGE_DENPYOU_HEADER_KIND の値を添字)毎に、使う伝票があるか</summary>
        Public ReadOnly Property DenpyouUsedHeader() As Boolean()
            Get
                ' The upper bound here is StrCst_Kinds.Length, one more than LargeDenpyouUsed
                ' passes, so this array has one more slot.
                Return GetUsedFlags(StrCst_Kinds.Length, Function(n) n.UriageDenpyouHeaderStyle)
            End Get
        End Property

        ''' <summary>専用伝票の大分類(NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO の値を添字)毎に、使う伝票があるか</summary>
        Public ReadOnly Property LargeDenpyouUsed() As Boolean()
            Get
                Return GetUsedFlags(StrCst_Kinds.Length - 1, Function(n) n.DenpyouLargeStyle)
            End Get
        End Property

    End Class

End Class
