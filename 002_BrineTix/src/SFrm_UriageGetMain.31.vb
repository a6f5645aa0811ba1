' Reads one detail row of a sales slip form into goods-info objects, with one method for each slip
' header kind: Hyakaten_02, Kagu, Kashi and GyouSaiKaisya. Each method fixes its header kind and
' steps a counter through a Select Case. Each case picks a field enum member and passes it, with
' the header kind and row number, to GetMeisaiTextIndex to get a control index. It then reads that
' control's text as a string through GetControl_TextValue. Kind-specific fields go into
' ClsRef_GoodsInfo, which is created when Nothing, while prices and pack counts go into the shared
' ClsRef_GoodsCommonInfo, which the caller must supply.
Imports NSD_ConstLibrary.NSD_ConstLibrary
Imports NSD_ConstLibrary

Imports NSD_CommonLibrary.NSD_CommonLibrary
Imports NSD_CommonLibrary

Imports System.Windows.Forms
Imports UDni_ConstLibrary.UDni_ConstLibrary

Imports BrineTix.BrineTix

Partial Public Class SFrm_UriageGetMain
    Inherits Form

#Region "伝票検索全部版-20170821"
#Region "読込み"
    ''' <summary>
    ''' Copies goods code, name, unit, Syougou text and remark for row IntVal_GyouNo into the
    ''' Hyakaten_02 goods object, and cost and selling unit prices into the common object. Both
    ''' objects are ByRef, so a goods object created here replaces the caller's Nothing.
    ''' </summary>
    Private Sub GetControl_GoodsInfo_Hyakaten_02(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                                 ByVal IntVal_GyouNo As Integer, _
                                                 ByRef ClsRef_GoodsInfo As NSDSystemTable.NSDTbl_GoodsHyakaten02Info, _
                                                 ByRef ClsRef_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)
        ' Any exception ends the read with no report. Fields assigned before the failure keep
        ' their values, and later fields are left as they were.
        Try
            ' The header kind selects which slip layout GetMeisaiTextIndex resolves against, so it
            ' must agree with the TextIndex enum type used below.
            Dim Cst_HeaderKind As NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND = NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.Hyakaten_02
            Dim CtrlIndex As Integer = 0
            Dim TextIndex As Integer = 0
            ' The starting enum value is never used to read a control, because every case assigns
            ' TI_Enum before calling GetMeisaiTextIndex.
            Dim TI_Enum As NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex.Txt_DAtamagaki_LinkNo

            ' The goods object is created on demand, but ClsRef_GoodsCommonInfo is not. If it is
            ' Nothing, the first write to it (counter 5) throws, and the catch ends the loop.
            If ClsRef_GoodsInfo Is Nothing Then
                ClsRef_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsHyakaten02Info
            End If

            ' The bound 7 matches cases 0 to 6. Adding a case without raising the bound leaves
            ' that field unread.
            While CtrlIndex < 7
                Select Case CtrlIndex
                    Case 0
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex.Txt_GoodsCode
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_SCode = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 1
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex.Txt_HinName
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_HinName = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 2
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex.Txt_Unit
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Unit = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 3
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex.Txt_Syougou
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The Txt_Syougou control is stored in Str_Check.
                        ClsRef_GoodsInfo.Str_Check = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 4
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex.Txt_Bikou
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_MeisaiBikou = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 5
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex.Txt_GenkaTanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' Prices go into the shared common object in slot 1 (GenkaTanka1 for cost,
                        ' Tanka1 for selling), the same slots the other kinds in this file use for
                        ' their main prices.
                        ClsRef_GoodsCommonInfo.Str_GenkaTanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 6
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex.Txt_BaikaTanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsCommonInfo.Str_Tanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                End Select

                ' Fields are read strictly in counter order, so a later case can overwrite a value
                ' set by an earlier one, as the Kashi method relies on.
                CtrlIndex = CtrlIndex + 1
            End While

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads name, Kikaku, Hikiai reference and remark for row IntVal_GyouNo into the Kagu goods
    ''' object, and cost and selling unit prices into the common object. It follows the same
    ''' counter-and-case pattern and exception handling as the Hyakaten_02 reader.
    ''' </summary>
    Private Sub GetControl_GoodsInfo_Kagu(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                          ByVal IntVal_GyouNo As Integer, _
                                          ByRef ClsRef_GoodsInfo As NSDSystemTable.NSDTbl_GoodsKaguInfo, _
                                          ByRef ClsRef_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)

        ' An exception from GetMeisaiTextIndex, GetControl_TextValue or a Nothing common object
        ' stops the remaining reads without any error being returned.
        Try
            Dim Cst_HeaderKind As NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND = NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.Kagu
            Dim CtrlIndex As Integer = 0
            Dim TextIndex As Integer = 0
            Dim TI_Enum As NSDSystemTableWrite.NSD_Uriage_Meisai_Kagu_Info_TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Kagu_Info_TextIndex.Txt_DAtamagaki_LinkNo

            ' A goods object created here is passed back to the caller through the ByRef
            ' parameter.
            If ClsRef_GoodsInfo Is Nothing Then
                ClsRef_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsKaguInfo
            End If

            ' The bound 6 covers cases 0 to 5, so it must change together with the case list.
            While CtrlIndex < 6
                Dim str As String = Nothing

                Select Case CtrlIndex
                    Case 0
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kagu_Info_TextIndex.Txt_HinName
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_HinName = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 1
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kagu_Info_TextIndex.Txt_Kikaku
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Kikaku = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 2
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kagu_Info_TextIndex.Txt_Hikiai
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The Hikiai control is saved as Str_Reference, as in the Kashi and
                        ' Gyousai readers.
                        ClsRef_GoodsInfo.Str_Reference = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 3
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kagu_Info_TextIndex.Txt_Bikou
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_MeisaiBikou = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 4
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kagu_Info_TextIndex.Txt_GenkaTanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' Cost unit price lands in GenkaTanka1 and selling unit price in Tanka1 of
                        ' the shared object.
                        ClsRef_GoodsCommonInfo.Str_GenkaTanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 5
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kagu_Info_TextIndex.Txt_BaikaTanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsCommonInfo.Str_Tanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case Else
                End Select

                CtrlIndex = CtrlIndex + 1
            End While

        Catch ex As Exception

        End Try

    End Sub

    '仮商品情報取得-20140527
    Private Sub GetControl_GoodsInfo_Kashi(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                           ByVal IntVal_GyouNo As Integer, _
                                           ByRef ClsRef_GoodsInfo As NSDSystemTable.NSDTbl_GoodsKashiInfo, _
                                           ByRef ClsRef_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)

        ' Reads the Kashi row in 19 steps. Name, common code, reference, remark and two content
        ' texts go into the Kashi goods object. Cost prices, selling prices and pack counts for
        ' case, bool and bara units go into the common object. Exceptions end the read silently.
        Try
            Dim Cst_HeaderKind As NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND = NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.Kashi
            Dim CtrlIndex As Integer = 0
            Dim TextIndex As Integer = 0
            ' TI_Enum is reassigned in every case before use, so this initial member is never
            ' resolved to a control.
            Dim TI_Enum As NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_DAtamagaki_LinkNo

            If ClsRef_GoodsInfo Is Nothing Then
                ClsRef_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsKashiInfo
            End If

            ' Counter values 0 to 18 each match one case. The order matters because cases 7 and 11
            ' may overwrite values set by cases 4 and 8.
            While CtrlIndex < 19
                ' str is reset on every pass, so an unchanged value from an earlier field cannot
                ' leak into the numeric checks of cases 7 and 11.
                Dim str As String = ""

                Select Case CtrlIndex
                    Case 0
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_HinName
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_HinName = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 1
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_CommonCode
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_CommonCode = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 2
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Hikiai
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Reference = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 3
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Bikou
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_MeisaiBikou = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 4
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_NoTaxTanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The tax-excluded unit price is written to GenkaTanka1 first and can be
                        ' replaced by the bara cost at counter 7.
                        ClsRef_GoodsCommonInfo.Str_GenkaTanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 5
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Case_GenkaTanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The unit levels map onto the numbered common slots as case to 3, bool to
                        ' 2 and bara to 1. The same mapping holds for the selling prices and pack
                        ' counts below.
                        ClsRef_GoodsCommonInfo.Str_GenkaTanka3 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 6
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Bool_GenkaTanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsCommonInfo.Str_GenkaTanka2 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 7
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Bara_GenkaTanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)

                        ' The bara cost replaces GenkaTanka1 only when its text is non-empty and
                        ' numeric. For example, tax-excluded "120" with bara "95" gives "95",
                        ' while bara "" or "abc" leaves "120".
                        str = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                        If String.IsNullOrEmpty(str) = False Then
                            If IsNumeric(str) = True Then
                                ClsRef_GoodsCommonInfo.Str_GenkaTanka1 = str
                            End If
                        End If
                    Case 8
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_BaikaTanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' Selling unit price is stored first and may be overridden by the bara
                        ' selling price at counter 11.
                        ClsRef_GoodsCommonInfo.Str_Tanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 9
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Case_Tanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsCommonInfo.Str_Tanka3 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 10
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Bool_Tanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsCommonInfo.Str_Tanka2 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 11
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Bara_Tanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)

                        ' This check works the same way as the cost check. A numeric bara price
                        ' such as "300" replaces Tanka1, and an empty or non-numeric one leaves
                        ' the Txt_BaikaTanka value in place.
                        str = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                        If String.IsNullOrEmpty(str) = False Then
                            If IsNumeric(str) = True Then
                                ClsRef_GoodsCommonInfo.Str_Tanka1 = str
                            End If
                        End If
                    Case 12
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Case_Irisuu1
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The case pack's Irisuu1 control goes to Str_Irisuu3, and its Irisuu2
                        ' control goes to Str_TankaIrisuu3.
                        ClsRef_GoodsCommonInfo.Str_Irisuu3 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 13
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Case_Irisuu2
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsCommonInfo.Str_TankaIrisuu3 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 14
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Bool_Irisuu1
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The bool pack's two count controls fill Str_Irisuu2 and
                        ' Str_TankaIrisuu2, mirroring the case pack in slot 3.
                        ClsRef_GoodsCommonInfo.Str_Irisuu2 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 15
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Bool_Irisuu2
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsCommonInfo.Str_TankaIrisuu2 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 16
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_Bara_Irisuu
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The bara count fills Str_Irisuu1. When the control yields Nothing or "",
                        ' the count becomes "1", so slot 1 is never left empty after this step.
                        ClsRef_GoodsCommonInfo.Str_Irisuu1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                        If String.IsNullOrEmpty(ClsRef_GoodsCommonInfo.Str_Irisuu1) = True Then
                            ClsRef_GoodsCommonInfo.Str_Irisuu1 = "1"
                        End If
                    Case 17
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_BoolContents
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' Bool contents go to Str_Content1 and case contents to Str_Content2 of
                        ' the Kashi goods object.
                        ClsRef_GoodsInfo.Str_Content1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 18
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Kashi_Info_TextIndex.Txt_Goods_CaseContents
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Content2 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case Else
                End Select

                CtrlIndex = CtrlIndex + 1
            End While

        Catch ex As Exception
        End Try

    End Sub

    '業務資材商品情報取得-20170821
    Private Sub GetControl_GoodsInfo_Gyousai(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo,
                                              ByVal IntVal_GyouNo As Integer,
                                              ByRef ClsRef_GoodsInfo As NSDSystemTable.NSDTbl_GoodsGyousaiInfo,
                                              ByRef ClsRef_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)

        ' Reads name, reference, remark, pack count and unit price for row IntVal_GyouNo under the
        ' GyouSaiKaisya header kind. Exceptions end the read without notice.
        Try
            ' The header kind here is GyouSaiKaisya, which pairs with the Gyousai TextIndex enum
            ' for GetMeisaiTextIndex.
            Dim Cst_HeaderKind As NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND = NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.GyouSaiKaisya
            Dim CtrlIndex As Integer = 0
            Dim TextIndex As Integer = 0
            Dim TI_Enum As NSDSystemTableWrite.NSD_Uriage_Meisai_Gyousai_Info_TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Gyousai_Info_TextIndex.Txt_DAtamagaki_LinkNo

            ' A goods object is created here when the caller passes Nothing and is returned
            ' through ByRef. The common object must already exist.
            If ClsRef_GoodsInfo Is Nothing Then
                ClsRef_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsGyousaiInfo
            End If

            ' The bound 5 matches cases 0 to 4, so it must grow if a field is added.
            While CtrlIndex < 5
                Select Case CtrlIndex
                    Case 0
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Gyousai_Info_TextIndex.Txt_HinName
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_HinName = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 1
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Gyousai_Info_TextIndex.Txt_Hikiai
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Reference = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 2
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Gyousai_Info_TextIndex.Txt_Bikou
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The remark is stored in the goods object's Str_MisaiBikou property.
                        ClsRef_GoodsInfo.Str_MisaiBikou = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 3
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Gyousai_Info_TextIndex.Txt_IriSuu
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The pack count is copied as read into Str_Irisuu1. Unlike the Kashi
                        ' reader, an empty value is not replaced with "1".
                        ClsRef_GoodsCommonInfo.Str_Irisuu1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case 4
                        TI_Enum = NSDSystemTableWrite.NSD_Uriage_Meisai_Gyousai_Info_TextIndex.Txt_Tanka
                        TextIndex = GetMeisaiTextIndex(Cst_HeaderKind, TI_Enum, IntVal_GyouNo)
                        ' The single unit price is stored as the selling price in Tanka1, and no
                        ' cost price is read for this kind.
                        ClsRef_GoodsCommonInfo.Str_Tanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, TextIndex)
                    Case Else
                End Select

                CtrlIndex = CtrlIndex + 1
            End While

        Catch ex As Exception
        End Try

    End Sub

#End Region
#End Region

End Class
