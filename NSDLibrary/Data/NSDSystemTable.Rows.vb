Partial Public Class NSDSystemTable

    ''' <summary>中身が空かを調べて空にできる行データ(公開フィールドが対象)</summary>
    Public MustInherit Class NSDTbl_ClearableInfo
        ''' <summary>どのフィールドも Nothing・空文字・0 なら True</summary>
        Public Function IsNothing() As Boolean
            ' GetFields() with no binding flags returns the public fields of the runtime type,
            ' both declared and inherited. Every column of a derived row class is therefore
            ' covered without being listed. A nested type such as an Enum is not a field and is
            ' not visited. The result does not depend on field order, which GetFields does not
            ' guarantee.
            For Each ClsField As Reflection.FieldInfo In Me.GetType().GetFields()
                ' Value-type fields come back boxed, so the test below compares with Equals on
                ' objects rather than with =.
                Dim ObjVal As Object = ClsField.GetValue(Me)
                ' A field counts as empty when it is Nothing, a zero-length String, or a value
                ' type equal to the default from Activator.CreateInstance (0, False,
                ' Date.MinValue). The first field failing all three makes the method return False
                ' at once. Examples: a String holding one space is not empty; an Integer set to 0
                ' is empty; a zero-length array is not empty, being neither Nothing, a String nor
                ' a value type.
                If ObjVal IsNot Nothing AndAlso Not (TypeOf ObjVal Is String AndAlso CStr(ObjVal).Length = 0) AndAlso
                   Not (ClsField.FieldType.IsValueType AndAlso ObjVal.Equals(Activator.CreateInstance(ClsField.FieldType))) Then Return False
            Next
            ' Reached only when no field returned early, so a row type with no public fields is
            ' reported as empty.
            Return True
        End Function

        ''' <summary>文字列は空文字、その他は既定値にする</summary>
        Public Sub Clear()
            ' Walks the same field set as IsNothing, so IsNothing returns True straight after
            ' Clear.
            For Each ClsField As Reflection.FieldInfo In Me.GetType().GetFields()
                ' Strings become String.Empty rather than Nothing, value types get a fresh
                ' default, and any other reference field, such as an array, becomes Nothing.
                ' Example: on a Kashi customer row, Int_CalcStyle goes to 0 and Str_Name to an
                ' empty string.
                ClsField.SetValue(Me, If(ClsField.FieldType Is GetType(String), String.Empty,
                                         If(ClsField.FieldType.IsValueType, Activator.CreateInstance(ClsField.FieldType), Nothing)))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Does not inherit NSDTbl_ClearableInfo, so IsNothing and Clear are not available on it, and
    ''' it has no Clone. Apart from Int_UseKind, Int64_LinkDataID and Date_DataInputLastDay, every
    ''' column is a String, so any numeric use needs parsing by the caller.
    ''' </summary>
    Public Class NSDTbl_GoodsCommonInfo
        Public Int_UseKind As Integer
        Public Str_No As String
        Public Str_Name As String
        Public Str_RName As String
        ''' <summary>
        ''' This array field is Nothing until something assigns it, so check for Nothing before
        ''' indexing it or reading Length.
        ''' </summary>
        Public Int64_LinkDataID() As Long
        Public Str_GenkaTanka1 As String
        Public Str_GenkaTanka2 As String
        Public Str_GenkaTanka3 As String
        Public Str_Irisuu1 As String
        Public Str_Irisuu2 As String
        Public Str_Irisuu3 As String
        Public Str_Memo As String
        Public Str_Tanka1 As String
        Public Str_Tanka2 As String
        Public Str_Tanka3 As String
        Public Str_TankaIrisuu2 As String
        Public Str_TankaIrisuu3 As String
        Public Str_TaxKind As String
        ''' <summary>
        ''' An unset Date holds Date.MinValue, the default of Date, not Nothing. The same holds for
        ''' every Date field in these classes.
        ''' </summary>
        Public Date_DataInputLastDay As Date
    End Class
    ''' <summary>商品の種類毎の台帳の共通部分: 商品コードと共通情報のレコード番号(002 の商品の照合)</summary>
    Public MustInherit Class NSDTbl_GoodsKindInfo
        ''' <summary>
        ''' Every goods-kind class below inherits these two fields, so a change here alters all of
        ''' their reflected field sets at once. MustInherit stops this base from being created on
        ''' its own.
        ''' </summary>
        Public Str_No As String
        Public Int64_LinkDataParentID As Long
    End Class
    ''' <summary>
    ''' The goods-kind subclasses add only String columns to the two inherited fields, and none of
    ''' them inherits NSDTbl_ClearableInfo.
    ''' </summary>
    Public Class NSDTbl_GoodsHyakaten1Info
        Inherits NSDTbl_GoodsKindInfo
        Public Str_DGetCode As String
        Public Str_A As String
        Public Str_Hikiai As String
        Public Str_HinName As String
        Public Str_MeisaiD As String
        Public Str_Unit As String
    End Class
    ''' <summary>
    ''' Str_DGetCode and Str_HinName recur across the kind classes, but each declares its own copy,
    ''' not the base. Code that treats the kinds alike cannot reach these columns through
    ''' NSDTbl_GoodsKindInfo.
    ''' </summary>
    Public Class NSDTbl_GoodsHyakaten02Info
        Inherits NSDTbl_GoodsKindInfo
        Public Str_DGetCode As String
        Public Str_Check As String
        Public Str_HinName As String
        Public Str_MeisaiBikou As String
        Public Str_SCode As String
        Public Str_Unit As String
    End Class
    Public Class NSDTbl_GoodsKaguInfo
        Inherits NSDTbl_GoodsKindInfo
        Public Str_DGetCode As String
        Public Str_HinName As String
        Public Str_Kikaku As String
        Public Str_MeisaiBikou As String
        Public Str_Reference As String
    End Class
    Public Class NSDTbl_GoodsKashiInfo
        Inherits NSDTbl_GoodsKindInfo
        Public Str_DGetCode As String
        Public Str_CommonCode As String
        Public Str_Content1 As String
        Public Str_Content2 As String
        Public Str_HinName As String
        Public Str_MeisaiBikou As String
        Public Str_Reference As String
    End Class
    Public Class NSDTbl_GoodsGyousaiInfo
        Inherits NSDTbl_GoodsKindInfo
        Public Str_DGetCode As String
        Public Str_HinName As String
        Public Str_MisaiBikou As String
        Public Str_Reference As String
    End Class
    Public Class NSDTbl_GoodsTypeCInfo
        Inherits NSDTbl_GoodsKindInfo
        Public Str_DGetCode As String
        Public Str_HinName As String
        Public Str_MeisaiBikou As String
        Public Str_Reference As String
    End Class
    Public Class NSDTbl_GoodsTypeEInfo
        Inherits NSDTbl_GoodsKindInfo
        Public Str_DGetCode As String
        Public Str_Code As String
        Public Str_HinName As String
        Public Str_KataBan As String
        Public Str_MeisaiCheck As String
        Public Str_MeisaiTekiyou As String
    End Class
    Public Class NSDTbl_GoodsSportsInfo
        Inherits NSDTbl_GoodsKindInfo
        Public Str_DGetCode As String
        Public Str_HinName As String
        Public Str_Hinban As String
        Public Str_Kikaku As String
        Public Str_Kuran As String
        Public Str_MeisaiBikou As String
        Public Str_Size1 As String
        Public Str_Size2 As String
        Public Str_Size3 As String
        Public Str_Size4 As String
        Public Str_Tani As String
    End Class
    Public Class NSDTbl_GoodsTurnaroundInfo
        Inherits NSDTbl_GoodsKindInfo
        Public Str_DGetCode As String
        Public Str_Color As String
        Public Str_HinName As String
        Public Str_Kikaku As String
        Public Str_MeisaiBikou As String
        Public Str_SCode As String
        Public Str_Size As String
        Public Str_Tani As String
    End Class
    ''' <summary>
    ''' Yamato, Sagawa, Seinou and Yubin add no fields. Their instances hold only Str_No and
    ''' Int64_LinkDataParentID and differ only in runtime type.
    ''' </summary>
    Public Class NSDTbl_GoodsYamatoInfo
        Inherits NSDTbl_GoodsKindInfo
    End Class
    Public Class NSDTbl_GoodsSagawaInfo
        Inherits NSDTbl_GoodsKindInfo
    End Class
    Public Class NSDTbl_GoodsSeinouInfo
        Inherits NSDTbl_GoodsKindInfo
    End Class
    Public Class NSDTbl_GoodsYubinInfo
        Inherits NSDTbl_GoodsKindInfo
    End Class
    ''' <summary>
    ''' Does not inherit NSDTbl_ClearableInfo either. Its only method is Clone.
    ''' </summary>
    Public Class NSDTbl_CustomerCommonInfo
        ''' <summary>
        ''' MemberwiseClone makes a shallow copy. Strings, numbers and Dates are independent
        ''' afterwards, but Int64_LinkDataID stays the same array object in both. Writing an element
        ''' through the copy therefore changes the original; assign a new array to the copy to
        ''' separate them.
        ''' </summary>
        Public Function Clone() As NSDTbl_CustomerCommonInfo
            Return CType(MemberwiseClone(), NSDTbl_CustomerCommonInfo)
        End Function
        Public Int_UseKind As Integer
        Public Str_No As String
        Public Str_Name As String
        Public Str_RName As String
        Public Int_GroupNo As Integer
        Public Int_SeikyuMoneyKbn As Integer
        Public Int_PrintPatternNo As Integer
        Public Int_StdCustomerStyle As Integer
        Public Int_TaxHasuu As Integer
        Public Sng_TaxRitu As Single
        Public Str_SeikyuDay1 As String
        Public Str_SeikyuDay2 As String
        Public Str_SeikyuDay3 As String
        Public Str_SeikyuMonth1 As String
        Public Str_SeikyuMonth2 As String
        Public Str_SeikyuMonth3 As String
        Public Str_SimeDay1 As String
        Public Str_SimeDay2 As String
        Public Str_SimeDay3 As String
        Public Int64_LinkDataID() As Long
        Public Str_Memo As String
        Public Date_DataInputLastDay As Date
        ''' <summary>最終請求日(この日までの請求日の伝票は請求済み)</summary>
        Public Date_LastSeikyuDay As Date
        Public Str_DataTrikomiCode As String
    End Class
    ''' <summary>
    ''' Derives from NSDTbl_ClearableInfo, so IsNothing and Clear cover Int_Denpyou_Style and all
    ''' the String columns. Int_Denpyou_Style = 0 counts as empty, so a row whose only setting is
    ''' style 0 still reports True from IsNothing.
    ''' </summary>
    Public Class NSDTbl_CustomerHyakaten1Info
        Inherits NSDTbl_ClearableInfo
        Public Int_Denpyou_Style As Integer
        Public Str_ColumnB As String
        Public Str_ColumnC As String
        Public Str_ColumnD As String
        Public Str_HCode As String
        Public Str_HinbetuNo As String
        Public Str_MeisaiColumnA As String
        Public Str_MiseBetu As String
        Public Str_MisedashiArea As String
        Public Str_NaisenNo As String
        Public Str_Name As String
        Public Str_NouhinArea As String
        Public Str_Syubetu1 As String
        Public Str_Syubetu2 As String
        Public Str_TCode As String
        Public Str_TName As String
        Public Str_Tantousya As String
        Public Str_TaxKind As String
        Public Str_UribaName As String
    End Class
    ''' <summary>
    ''' Every column is a String. IsNothing is True exactly when each column is Nothing or
    ''' zero-length, and Clear leaves every column as String.Empty.
    ''' </summary>
    Public Class NSDTbl_CustomerHyakaten02Info
        Inherits NSDTbl_ClearableInfo
        Public Str_A As String
        Public Str_BR As String
        Public Str_ColumnB As String
        Public Str_ColumnC As String
        Public Str_ColumnD As String
        Public Str_HCode As String
        Public Str_HinbetuNo As String
        Public Str_IDCode As String
        Public Str_MiseCode As String
        Public Str_MisedashiArea As String
        Public Str_NaisenNo As String
        Public Str_Name As String
        Public Str_Nefuda As String
        Public Str_NefudaHouHou As String
        Public Str_NouhinArea As String
        Public Str_SiireKeitai As String
        Public Str_TCode As String
        Public Str_TName As String
        Public Str_Tantousya As String
        Public Str_TaxKind As String
        Public Str_UribaName As String
        Public Str_TaxCalc1 As String
        Public Str_TaxCalc2 As String
    End Class
    ''' <summary>
    ''' Also clearable and also all Strings, so the same empty rule applies as for
    ''' NSDTbl_CustomerHyakaten02Info.
    ''' </summary>
    Public Class NSDTbl_CustomerKaguInfo
        Inherits NSDTbl_ClearableInfo
        Public Str_EigyousyoCode As String
        Public Str_EigyousyoName As String
        Public Str_MeisaiBikou As String
        Public Str_Name As String
        Public Str_OrderName As String
        Public Str_TCode As String
        Public Str_TName As String
        Public Str_TorihikiKbn As String
    End Class
    ''' <summary>
    ''' Clearable row: IsNothing checks Int_CalcStyle and the String columns. The nested
    ''' NSD_CALC_STYLE is a type, not a field, so reflection does not visit it.
    ''' </summary>
    Public Class NSDTbl_CustomerKashiInfo
        Inherits NSDTbl_ClearableInfo
        ''' <summary>数量の計算単位(ケース等の単位、バラ)</summary>
        Public Enum NSD_CALC_STYLE As Integer
            ''' <summary>
            ''' STYLE_UNIT is 0 and STYLE_BARA takes 1 by implicit increment. Clear resets
            ''' Int_CalcStyle to 0, the same number as STYLE_UNIT, and IsNothing treats that number
            ''' as empty.
            ''' </summary>
            STYLE_UNIT = 0
            STYLE_BARA
        End Enum
        ''' <summary>
        ''' Declared Integer, not NSD_CALC_STYLE, so any Integer can be stored. Nothing in this
        ''' class limits it to 0 or 1.
        ''' </summary>
        Public Int_CalcStyle As Integer
        Public Str_1Code As String
        Public Str_3Code As String
        Public Str_ChainCode As String
        Public Str_MakerCode As String
        Public Str_Name As String
        Public Str_OtodokeCode As String
        Public Str_TCode As String
        Public Str_TName As String
    End Class
    ''' <summary>
    ''' From here on, the customer-kind classes (Gyousai, TypeC, TypeE, Sports, Turnaround) do not
    ''' inherit NSDTbl_ClearableInfo, so they have no IsNothing or Clear.
    ''' </summary>
    Public Class NSDTbl_CustomerGyousaiInfo
        Public Str_BunruiCode As String
        Public Str_DenpyouKbn As String
        Public Str_MeisaiBikou As String
        Public Str_Name As String
        Public Str_OtodokeAddress As String
        Public Str_OtodokeCode As String
        Public Str_OtodokeName As String
        Public Str_TCode As String
        Public Str_TKbn As String
        Public Str_TName As String
    End Class
    Public Class NSDTbl_CustomerTypeCInfo
        Public Str_BunruiCodeA As String
        Public Str_BunruiCodeB As String
        Public Str_Name As String
        Public Str_TName As String
    End Class
    Public Class NSDTbl_CustomerTypeEInfo
        Public Str_HatyutenCode As String
        Public Str_HatyutenName As String
        Public Str_Hatyuusya As String
        Public Str_JyuryouCheckCode As String
        Public Str_JyuryouCheckName As String
        Public Str_Name As String
        Public Str_NouhinArea As String
        Public Str_NouhinKbn As String
        Public Str_TCode As String
        Public Str_TName As String
    End Class
    ''' <summary>
    ''' Int_Denpyou_Style is declared separately here, in NSDTbl_CustomerHyakaten1Info and in
    ''' NSDTbl_CustomerTurnaroundInfo. The three classes share no base that holds it.
    ''' </summary>
    Public Class NSDTbl_CustomerSportsInfo
        Public Int_Denpyou_Style As Integer
        Public Str_A_Content As String
        Public Str_A_Title As String
        Public Str_Name As String
        Public Str_TCode As String
        Public Str_TName As String
        Public Str_UnsouHouhou As String
        Public Str_UntinKbn As String
    End Class
    Public Class NSDTbl_CustomerTurnaroundInfo
        Public Int_Denpyou_Style As Integer
        Public Str_BunruiCode As String
        Public Str_DKbn As String
        Public Str_Field_A As String
        Public Str_Field_B As String
        Public Str_Field_C As String
        Public Str_Field_D As String
        Public Str_Field_E As String
        Public Str_Field_F As String
        Public Str_Field_G As String
        Public Str_Field_H As String
        Public Str_Field_I As String
        Public Str_Field_J As String
        Public Str_Field_K As String
        Public Str_Field_L As String
        Public Str_MiseCode As String
        Public Str_SyaName As String
        Public Str_TCode As String
        Public Str_TName As String
        Public Str_TenName As String
    End Class
    ''' <summary>
    ''' Declares no members, so an instance carries nothing beyond its type.
    ''' </summary>
    Public Class NSDTbl_CustomerOtodokeListInfo
    End Class
    Public Class NSDTbl_OtodokeInfo
        Public Str_Address As String
        Public Str_Name As String
    End Class
    ''' <summary>単価台帳・担当者台帳のレコード(台帳登録画面の一覧のコードと名称)</summary>
    Public Class NSDTbl_Tanka
        Public Str_No As String
        Public Str_Name As String
    End Class
    ''' <summary>
    ''' Has the same two fields as NSDTbl_Tanka, but the two are unrelated types, so one cannot be
    ''' passed where the other is declared.
    ''' </summary>
    Public Class NSDTbl_Tantousya
        Public Str_No As String
        Public Str_Name As String
    End Class
    ''' <summary>
    ''' Base for the header classes below. Each subclass constructor sets Int_DenpyouKind to its own
    ''' number: Hyakaten01 1, Hyakaten02 2, Kagu 3, Kashi 4, Gyousai 5, TypeC 6, TypeE 7, Sports 8,
    ''' Turnaround 9. An instance of this base keeps 0.
    ''' </summary>
    Public Class NSDTbl_UriageCommonHeader
        Public Str_Customer_LinkNo2 As String
        ''' <summary>同じ種類の複製(書込前に ID を割り当てるため)</summary>
        Public Function Clone() As Object
            ' MemberwiseClone keeps the runtime type, so cloning a Kashi header gives a Kashi
            ' header typed As Object, which the caller casts back. Every field of these header
            ' classes is a String, Integer or Date, so the copy can be changed without touching
            ' the original.
            Return MemberwiseClone()
        End Function
        Public Date_DataInputLastDay As Date
        Public Str_Memo As String
        Public Str_TorihikisakiName As String
        Public Str_TorihikisakiCode As String
        ''' <summary>
        ''' This field is public and writable, so the kind number set by a constructor holds only
        ''' until something assigns it.
        ''' </summary>
        Public Int_DenpyouKind As Integer
        Public Str_JisyaDenpyouNo As String
        Public Str_AitesakiDenpyouNo As String
        Public Str_DenpyouMeisaiID As String
        Public Str_CustomerLinkNo As String
        Public Str_CustomerName As String
        Public Date_DenpyouDay As Date
        Public Date_SeikyuDay As Date
        Public Str_TotalGenka As String
        Public Str_TeiseiTotalGenka As String
        Public Str_TotalBaika As String
        Public Str_TeiseiTotalBaika As String
        Public Str_DenpyouPrint As String
        Public Int_DenpyouWriteStyle As Integer
    End Class
    ''' <summary>
    ''' Base for the detail-line classes. Unlike the headers it sets no kind number, and its
    ''' subclasses have no constructors, so a line's kind is known only from its runtime class.
    ''' </summary>
    Public Class NSDTbl_Uriage_Meisai_Common_Info
        ''' <summary>同じ種類の複製(書込前に ID を割り当てるため)</summary>
        Public Function Clone() As Object
            ' Returns a copy of the runtime subclass typed As Object. The line classes here hold
            ' only Strings and Dates, so the copy is independent of the original.
            Return MemberwiseClone()
        End Function
        Public Date_DataInputLastDay As Date
        Public Str_Memo As String
        Public Str_DAtamagaki_LinkNo As String
        Public Str_DenpyouAtamagakiID As String
        Public Str_GyouNo As String
        Public Str_Goods_LinkNo As String
        Public Str_Goods_ReadNo As String
        Public Str_HinName As String
        Public Str_Suu As String
        Public Str_GenkaTanka As String
        Public Str_GenkaKin As String
        Public Str_BaikaTanka As String
        Public Str_BaikaKin As String
    End Class
    Public Class NSDTbl_Uriage_Header_Hyakaten01_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            ' The base constructor has already run, so this assignment leaves the kind at 1 for
            ' every new Hyakaten01 header.
            Int_DenpyouKind = 1
        End Sub
        Public Str_DenpyouSubKind As String
        Public Str_HyakatenCode As String
        Public Str_HyakatenName As String
        Public Str_MiseBetu As String
        Public Str_HinbetuNo As String
        Public Str_Syubetu1 As String
        Public Str_Syubetu2 As String
        Public Str_UribaArea As String
        Public Str_NouhinArea As String
        Public Str_MisedasiArea As String
        Public Str_NaisenTEL As String
        Public Str_Tantousya As String
        Public Str_TaxKind As String
        Public Str_Tekiyo As String
        Public Str_Meisai_Field_A As String
        Public Str_Field_B As String
        Public Str_Field_C As String
        ''' <summary>
        ''' A comma list followed by one As clause gives every name that type, so each field on this
        ''' line and the next is a String.
        ''' </summary>
        Public Str_UriDate, Str_TotalNouhinSuu, Str_TeiseiTotalNouhinSuu, Str_TaxGenka, Str_TeiseiTaxGenka, Str_TaxBaika, Str_TeiseiTaxBaika As String
        Public Str_TaxGenkaKin1, Str_TaxGenkaKin2, Str_TaxGenkaKin3, Str_TaxBaikaKin1, Str_TaxBaikaKin2, Str_TaxBaikaKin3 As String
        Public Date_DenpyouMDDay As Date
    End Class
    Public Class NSDTbl_Uriage_Meisai_Hyakaten01_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
        Public Str_Field_A As String
        Public Str_Field_D As String
        Public Str_Unit As String
        Public Str_Hikiai As String
        Public Str_HatyuSuu, Str_TeiseiSuu, Str_TeiseiGenkaKin, Str_TeiseiBaikaKin As String
        Public Str_TantoName, Str_GvNum, Str_TagNo, Str_SezMM, Str_CCName, Str_Gift, Str_Amti, Str_Sopr As String
    End Class
    Public Class NSDTbl_Uriage_Header_Hyakaten02_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            ' The numbers 1 to 9 differ across the nine header classes, so Int_DenpyouKind alone
            ' tells which subclass constructor built the record.
            Int_DenpyouKind = 2
        End Sub
        Public Str_HyakatenCode As String
        Public Str_HyakatenName As String
        Public Str_MiseCode As String
        Public Str_HinNo As String
        Public Str_IDCode As String
        Public Str_BR As String
        Public Str_SiireKeitai As String
        Public Str_UribaArea As String
        Public Str_NouhinArea As String
        Public Str_MisedashiArea As String
        Public Str_NaisenTEL As String
        Public Str_Tantousya As String
        Public Str_TaxKind As String
        Public Str_Nefuda As String
        Public Str_NefudaHouhou As String
        Public Str_Field_A As String
        Public Str_Field_B As String
        Public Str_Field_C As String
        Public Str_Field_D As String
        ''' <summary>
        ''' Str_DenpyouBi and Str_Sime are Strings while Date_KaisyuSimeDay is a Date. Their empty
        ''' values therefore differ: Nothing or String.Empty for the Strings, Date.MinValue for the
        ''' Date.
        ''' </summary>
        Public Str_DenpyouBi, Str_Sime, Str_TotalSuu, Str_TeiseiTotalSuu, Str_TaxGaku, Str_ZeinukiKin, Str_TaxGenkaKin1, Str_TaxGenkaKin2, Str_TaxGenkaKin3, Str_TaxBaikaKin1, Str_TaxBaikaKin2, Str_TaxBaikaKin3 As String
        Public Str_Yobi1, Str_Yobi2, Str_Yobi3, Str_Yobi4 As String
        Public Date_KaisyuSimeDay As Date
    End Class
    Public Class NSDTbl_Uriage_Meisai_Hyakaten02_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
        Public Str_GoodsCode As String
        Public Str_Syougou As String
        Public Str_Unit As String
        Public Str_Bikou As String
        ''' <summary>
        ''' Str_KaiteiDate is a String, not a Date, so its empty value is Nothing or String.Empty
        ''' rather than Date.MinValue.
        ''' </summary>
        Public Str_TeiseiSuu, Str_TeiseiGenkaKin, Str_TeiseiBaikaKin, Str_UtizeiRitu, Str_SotozeiRitu, Str_KaiteiDate, Str_EigyoubuCode, Str_JuugyousyaCode, Str_TorikomiDenpyouNo, Str_TorikomiDenpyouGyou, Str_GyouSaisyuSwitch As String
    End Class
    Public Class NSDTbl_Uriage_Header_Kagu_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            ' Sets kind 3 for Kagu headers.
            Int_DenpyouKind = 3
        End Sub
        Public Str_TorihikiKbun As String
        Public Str_EigyousyoCode As String
        Public Str_EigyousyoName As String
        Public Str_OderName As String
        Public Str_CustomerName1 As String
        Public Str_MeisaiBikou As String
        ''' <summary>
        ''' Apart from Date_CheckList6Day, every field this class adds is a String, including
        ''' Str_Tax.
        ''' </summary>
        Public Str_UriageHenkan, Str_KariDenpyouNo, Str_SeikyuBunrui, Str_Tax, Str_CheckList1, Str_CheckList2, Str_TotalSuu, Str_TeiseiTotalSuu, Str_TaxGenkaKin1, Str_TaxGenkaKin2, Str_TaxGenkaKin3, Str_TaxBaikaKin1 As String
        Public Str_TaxBaikaKin2, Str_TaxBaikaKin3, Str_SeisanKubun1, Str_SeisanKubun2, Str_SeisanKubun3 As String
        Public Date_CheckList6Day As Date
    End Class
    Public Class NSDTbl_Uriage_Meisai_Kagu_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
        Public Str_Kikaku As String
        Public Str_Hikiai As String
        Public Str_Bikou As String
        Public Str_TeiseiSuu, Str_TeiseiGenkaKin, Str_TeiseiBaikaKin, Str_GoodsKubun, Str_Label2, Str_Label3, Str_Label4, Str_Label5, Str_Label6, Str_Label7, Str_Label8 As String
    End Class
    Public Class NSDTbl_Uriage_Header_Kashi_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            ' Sets kind 4 for Kashi headers.
            Int_DenpyouKind = 4
        End Sub
        Public Str_1CodeECode As String
        Public Str_1CodeName As String
        Public Str_3CodeECode As String
        Public Str_3CodeName As String
        Public Str_ChainCodeECode As String
        Public Str_ChainCodeName As String
        Public Str_OtodokeCodeECode As String
        Public Str_OtodokeCodeName As String
        Public Str_1Code As String
        Public Str_3Code As String
        Public Str_OtodokeCode As String
        Public Str_ChainCode As String
        Public Str_TokuisakiName As String
        Public Str_MakerCode As String
        Public Str_CalcStyle As String
        Public Str_TokuisakiNameECode As String
        ''' <summary>
        ''' Date_Day01, Date_Day02 and the Date_ fields further down default to Date.MinValue, while
        ''' Str_ExtDate is a String and defaults to Nothing.
        ''' </summary>
        Public Date_Day01 As Date
        Public Date_Day02 As Date
        Public Str_DenpyouRows, Str_ZeiKomiKeta, Str_ExtDate, Str_Bikou, Str_GrandTotal, Str_FootItem22, Str_FootItem21, Str_FootItem24, Str_FootItem26, Str_FootItem27, Str_FootItem28, Str_TotalCaseSuu As String
        Public Str_TotalNiawaseCaseSuu, Str_TotalBallSuu, Str_TotalNiawaseBallSuu, Str_TotalSuu, Str_TaxParValue, Str_TeiseiTaxParValue, Str_TaxInsideRate, Str_TaxInterestWithin, Str_TaxGenkaKin1, Str_TaxGenkaKin2, Str_TaxGenkaKin3, Str_TaxBaikaKin1 As String
        Public Str_TaxBaikaKin2, Str_TaxBaikaKin3, Str_HeadItem46, Str_HeadItem47, Str_HeadItem48, Str_HeadItem49, Str_HeadItem50, Str_HeadItem51, Str_HeadItem52, Str_HeadItem53, Str_HeadItem54, Str_HeadItem55 As String
        Public Str_HeadItem56, Str_HeadItem57, Str_HeadItem58, Str_HeadItem59, Str_HeadItem60, Str_DenpyouGenka, Str_TeiseiDenpyouGenka, Str_DenpyouBaika, Str_TeiseiDenpyouBaika As String
        Public Date_UriageDay, Date_FootExpirationDay, Date_FootSalesDay, Date_FootBillingDay As Date
    End Class
    ''' <summary>
    ''' Only this line class adds Date fields (Date_OrosiNewDay, Date_SyoumiDay); every other line
    ''' class adds Strings only.
    ''' </summary>
    Public Class NSDTbl_Uriage_Meisai_Kashi_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
        Public Str_CommonCode As String
        Public Str_Goods_CaseContents As String
        Public Str_Goods_Case_Irisuu1 As String
        Public Str_Goods_Case_Irisuu2 As String
        Public Str_Goods_Case_Tanka As String
        Public Str_Goods_Case_GenkaTanka As String
        Public Str_Goods_BoolContents As String
        Public Str_Goods_Bool_Irisuu1 As String
        Public Str_Goods_Bool_Irisuu2 As String
        Public Str_Goods_Bool_Tanka As String
        Public Str_Goods_Bool_GenkaTanka As String
        Public Str_Goods_Bara_Irisuu As String
        Public Str_Goods_Bara_Tanka As String
        Public Str_Goods_Bara_GenkaTanka As String
        Public Str_Hikiai As String
        Public Str_NoTaxTanka As String
        Public Str_Bikou As String
        Public Str_NiawaseCaseSuu, Str_CaseSuu, Str_NiawaseBallSuu, Str_BallSuu, Str_MeisaiItem21, Str_MeisaiItem22, Str_MeisaiItem23, Str_MeisaiItem24, Str_MeisaiItem25, Str_MeisaiItem26, Str_MeisaiItem27 As String
        Public Date_OrosiNewDay, Date_SyoumiDay As Date
    End Class
    Public Class NSDTbl_Uriage_Header_Gyousai_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            ' Sets kind 5 for Gyousai headers.
            Int_DenpyouKind = 5
        End Sub
        Public Str_TokuisakiName As String
        Public Str_TorihikisakiKbun As String
        Public Str_DenpyouKbn As String
        Public Str_BunruiCode As String
        Public Str_OtodokesakiCode As String
        Public Str_OtodokesakiName As String
        Public Str_OtodokesakiAddress As String
        Public Str_MeisaiBikou As String
        ''' <summary>
        ''' Str_JuchuuDate, Str_NouhinDate and Str_ShukkaDate are Strings, while Date_UriageSimeDay
        ''' and Date_ShukkaShijiDay below are Dates, so the two groups need different emptiness
        ''' checks.
        ''' </summary>
        Public Str_JuchuuDate, Str_NouhinDate, Str_ShukkaDate, Str_BukaCode, Str_TantousyaCode, Str_KanrenDenpyouNo, Str_KyotenCode, Str_JisyaTantouCode, Str_JisyaBukaCode, Str_GenkaGoukeiKin, Str_SotoGoukeiKin, Str_TotalCaseSuu As String
        Public Str_TotalHinSuu, Str_TotalNouhinSuu, Str_TaxGenkaKin1, Str_TaxGenkaKin2, Str_TaxGenkaKin3, Str_TaxBaikaKin1, Str_TaxBaikaKin2, Str_TaxBaikaKin3 As String
        Public Date_UriageSimeDay, Date_ShukkaShijiDay As Date
    End Class
    Public Class NSDTbl_Uriage_Meisai_Gyousai_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
        Public Str_IriSuu As String
        Public Str_Hikiai As String
        Public Str_Tanka As String
        Public Str_Bikou As String
        Public Str_CaseSuu, Str_NouhinSuu, Str_KubunA, Str_KubunB, Str_Syohi1, Str_Syohi2, Str_Syohi3, Str_Syohi4, Str_Syohi5, Str_WkData As String
    End Class
    Public Class NSDTbl_Uriage_Header_TypeC_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            ' Sets kind 6. Beyond the common header, TypeC adds only three Strings and no tax
            ' columns.
            Int_DenpyouKind = 6
        End Sub
        Public Str_TokuisakiName As String
        Public Str_BunruiCodeA As String
        Public Str_BunruiCodeB As String
    End Class
    ''' <summary>
    ''' TypeC holds Str_TaxGenkaKin1-3 and Str_TaxBaikaKin1-3 on its lines only, since its header
    ''' declares none. TypeE declares them on both header and line. Hyakaten01, Hyakaten02, Kagu,
    ''' Kashi, Gyousai and Turnaround declare them on the header only.
    ''' </summary>
    Public Class NSDTbl_Uriage_Meisai_TypeC_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
        Public Str_Hikiai As String
        Public Str_Bikou As String
        Public Str_TaxGenkaKin1 As String
        Public Str_TaxGenkaKin2 As String
        Public Str_TaxGenkaKin3 As String
        Public Str_TaxBaikaKin1 As String
        Public Str_TaxBaikaKin2 As String
        Public Str_TaxBaikaKin3 As String
    End Class
    Public Class NSDTbl_Uriage_Header_TypeE_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            ' Sets kind 7 for TypeE headers.
            Int_DenpyouKind = 7
        End Sub
        Public Str_TokuisakiName As String
        Public Str_OderShopCode As String
        Public Str_OderShopName As String
        Public Str_OderName As String
        Public Str_NouhinKbn As String
        Public Str_NouhinArea As String
        Public Str_JuryoukakuninCode As String
        Public Str_JuryoukakuninName As String
        Public Str_HeadField11, Str_HeadField13, Str_HeadField12, Str_HeadField14, Str_TotalSuu, Str_FooterField21, Str_FooterField22, Str_TaxGenkaKin1, Str_TaxGenkaKin2, Str_TaxGenkaKin3, Str_TaxBaikaKin1, Str_TaxBaikaKin2 As String
        Public Str_TaxBaikaKin3, Str_FooterField29, Str_FooterField30, Str_FooterField31, Str_FooterField32 As String
    End Class
    Public Class NSDTbl_Uriage_Meisai_TypeE_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
        Public Str_GoodsCode As String
        Public Str_GoodsName As String
        Public Str_KataBan As String
        Public Str_OderNo As String
        Public Str_Tanka As String
        Public Str_Kin As String
        Public Str_MeisaiCheck As String
        Public Str_Tekiyo As String
        Public Str_TaxGenkaKin1 As String
        Public Str_TaxGenkaKin2 As String
        Public Str_TaxGenkaKin3 As String
        Public Str_TaxBaikaKin1 As String
        Public Str_TaxBaikaKin2 As String
        Public Str_TaxBaikaKin3 As String
    End Class
    Public Class NSDTbl_Uriage_Header_Sports_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            ' Sets kind 8. Neither the Sports header nor the Sports line class declares tax
            ' columns.
            Int_DenpyouKind = 8
        End Sub
        Public Str_DenpyouSubKind As String
        Public Str_TokuisakiName As String
        Public Str_UnsouHouhou As String
        Public Str_UntinKbn As String
        Public Str_Title_Field_A As String
        Public Str_Contens_Field_A As String
    End Class
    Public Class NSDTbl_Uriage_Meisai_Sports_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
        Public Str_HinBan As String
        Public Str_Kikaku As String
        Public Str_Size1 As String
        Public Str_Size2 As String
        Public Str_Size3 As String
        Public Str_Size4 As String
        Public Str_Space As String
        Public Str_Unit As String
        Public Str_Tanka As String
        Public Str_Kin As String
        Public Str_Bikou As String
    End Class
    Public Class NSDTbl_Uriage_Header_Turnaround_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            ' Sets kind 9, the highest header kind number.
            Int_DenpyouKind = 9
        End Sub
        Public Str_DenpyouSubKind As String
        Public Str_DenpyoKbn As String
        Public Str_BunruiCode As String
        Public Str_ShopCode As String
        Public Str_ShopName As String
        Public Str_SyaName As String
        Public Str_Field_A As String
        Public Str_Field_B As String
        Public Str_Field_C As String
        Public Str_Field_D As String
        Public Str_Field_E As String
        Public Str_Field_F As String
        Public Str_Field_G As String
        Public Str_Field_H As String
        Public Str_Field_I As String
        Public Str_Field_J As String
        Public Str_Field_K As String
        Public Str_Field_L As String
        Public Str_TNaosi, Str_T_HN_Naosi, Str_TaxRate_Naigai_Kbn, Str_Turnaround27, Str_TotalCase, Str_TotalSuu, Str_TeiseiTotalSuu, Str_TaxGenkaKin1, Str_TaxGenkaKin2, Str_TaxGenkaKin3, Str_TaxBaikaKin1, Str_TaxBaikaKin2 As String
        Public Str_TaxBaikaKin3, Str_TaxGenka, Str_TeiseiTaxGenka, Str_TaxBaika, Str_TeiseiTaxBaika As String
        Public Date_SeikyuBi2Day, Date_SeikyuBi3Day As Date
    End Class
    ''' <summary>
    ''' Everything this class adds is a String. Clone comes from the common line base and returns
    ''' this runtime type.
    ''' </summary>
    Public Class NSDTbl_Uriage_Meisai_Turnaround_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
        Public Str_GoodsCode As String
        Public Str_Kikaku As String
        Public Str_Color As String
        Public Str_Size As String
        Public Str_IriSuu As String
        Public Str_Unit As String
        Public Str_Bikou As String
        Public Str_Case, Str_TeiseiSuu, Str_Hikiai, Str_Kbun, Str_TeiseiGenkaKin, Str_TeiseiBaikaKin, Str_Meisai22, Str_Meisai23, Str_Meisai24, Str_Meisai25, Str_Meisai26, Str_Meisai27 As String
        Public Str_Meisai28, Str_Meisai29 As String
    End Class
End Class
