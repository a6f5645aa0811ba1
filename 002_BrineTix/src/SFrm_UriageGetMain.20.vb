' Links each detail row of the loaded slips to a goods master record by comparing one text field
' of the row with one field of each goods record. The slip kind and its CSV conversion setting
' decide which two fields are compared. SetDenpyou_GoodsID first loads every goods ID in the list
' through OneDataRead into a local ArrayList. It then walks every data set in
' ClsVal_DKind.Cls_ReadData and tests each row that has no link number against every loaded
' record. A match writes the goods ID and read number into the row; for the set shown in
' NUD_ReadData it also writes them into that row's goods text box. Option Strict Off lets the
' late-bound item, record and comparison expressions below compile.
Option Strict Off
Option Explicit On

Imports NSDC_Customer.NSDC_Customer_DataMethod
Imports NSDG_Goods.NSDG_Goods_DataMethod
Imports NSDD_Ctrl.NSDD_Pdf_Get_DataMethod

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------
    '	名称：商品コードのセット
    '	機能：取得した商品情報から、商品コードのリンク情報をセットする
    '		：DB引数が多いため、ObjectType変数で切り分ける
    '	備考：画面が開いている場合のみセットする
    '
    '   引数：ClsVal_DKind          :帳票種別情報
    '       ：ClsVa_IDList          :取得した商品IDリスト
    '------------------------------------------------------------------------------
    Private Sub SetDenpyou_GoodsID(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal ClsVa_IDList As ArrayList)
        ' Zero-based index of the data set within ClsVal_DKind.Cls_ReadData; it is compared with
        ' NUD_ReadData.Value - 1 to decide whether the screen is updated as well as the data.
        Dim Int_Cnt As Integer '汎用帳票ループ
        Dim Cls_Goods_Data As NSD_PG_DaityouDataInfo
        ' Starts as Nothing so the Finally block can tell whether the goods list was ever built
        ' when the method leaves early or fails before the goods load.
        Dim Cls_Goods_Data_ArrayList As ArrayList = Nothing
        Dim Cls_Goods_Item As NSD_PG_DaityouDataInfo
        Dim Cls_OneRead_Denpyou As NSD_PG_OneReadDenpyouInfo
        Dim Int_Loop1 As Integer
        Dim Int_Loop2 As Integer
        Dim Int_Loop3 As Integer
        Dim Int_Cnt1 As Integer
        ' Search key taken from the current detail row. It stays Nothing when the kind or setting
        ' has no case below, and a Nothing or empty key never matches any goods record.
        Dim Obj_Val As Object
        Try
            ' A missing or empty ID list leaves every row untouched, because there is no goods
            ' record to match against.
            If ClsVa_IDList Is Nothing = True Then Exit Sub
            If ClsVa_IDList.Count = 0 Then Exit Sub

            '名称設定タイプを変換
            With ClsVal_DKind
                ' This first pass only decides whether to run at all. Each kind reads its own
                ' conversion setting from the CSV info, and Style_NotGet on that setting ends the
                ' method before any goods record is read. A kind not listed here goes on to the
                ' loading step with whatever setting it has.
                Select Case .Int_Kind

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                        ' The setting of every kind is compared with members of
                        ' NSD_CONVERT_GOODS_Hyakaten01, so all kinds share one set of style
                        ' values; the same holds in both matching passes below.
                        Select Case .Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Hyakaten01

                            Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                ' Leaving here also skips the database reads, so a kind set to
                                ' Style_NotGet costs no OneDataRead calls.
                                Exit Sub

                        End Select

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                        Select Case .Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Hyakaten02

                            Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                Exit Sub

                        End Select

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                        Select Case .Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Kagu

                            Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                Exit Sub

                        End Select

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                        Select Case .Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Kashi

                            Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                Exit Sub

                        End Select

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                        Select Case .Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Gyousai

                            Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                Exit Sub

                        End Select

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                        Select Case .Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_TypeC

                            Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                Exit Sub

                        End Select

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                        Select Case .Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_TypeE

                            Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                Exit Sub

                        End Select

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                        Select Case .Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Sports

                            Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                Exit Sub

                        End Select

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                        Select Case .Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Turnaround

                            Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                Exit Sub

                        End Select
                End Select
            End With


            ' Local cache of goods records, built once so the inner matching loop reads no record
            ' per detail row; it is emptied in Finally on every exit.
            Cls_Goods_Data_ArrayList = New ArrayList()

            '商品データ取得
            For Int_Loop2 = 0 To ClsVa_IDList.Count - 1

                '初期化
                Cls_Goods_Data = New NSD_PG_DaityouDataInfo()
                ' Each list entry is indexed again with (0) through late binding, so every item
                ' must itself be indexable and hold the goods ID first; an entry whose first
                ' element is 1234 gives Int64_ID = 1234.
                Cls_Goods_Data.Int64_ID = ClsVa_IDList.Item(Int_Loop2)(0)

                ' OneDataRead is handed Obj_Data to fill. The matching loop later reads
                ' Obj_Data(0).Str_No and casts Obj_Data(1) to the kind's goods table type, so both
                ' slots must be set for every ID. Records are appended in the order of the ID
                ' list.
                OneDataRead(NSD_PG_GoodsOrCustomer.Style_Goods, _
                                        Cls_Goods_Data.Int64_ID, _
                                        Cls_Goods_Data.Obj_Data)

                '追加
                Cls_Goods_Data_ArrayList.Add(Cls_Goods_Data)

            Next Int_Loop2

            ' Second pass: every data set of this kind is searched, whether or not it is the one
            ' shown on screen.
            With ClsVal_DKind
                'データセット数
                For Int_Cnt = 0 To .Cls_ReadData.Count - 1

                    ' Only sets whose Bln_GetData is False are searched for links; any other set
                    ' is skipped whole, and within a searched set the detail rows are walked one
                    ' by one.
                    Cls_OneRead_Denpyou = CType(.Cls_ReadData.Item(Int_Cnt), NSD_PG_OneReadDenpyouInfo)

                    '追加では無い(既に商品マスタとリンク有り)場合は次のデータ
                    If Cls_OneRead_Denpyou.Bln_GetData = False Then

                        '取得情報
                        With Cls_OneRead_Denpyou.Cls_DenpyouDataInfo
                            ' Restarts at zero for each set and counts rows that already have a
                            ' link or gain one.
                            Int_Cnt1 = 0

                            '取得データ数分
                            For Int_Loop1 = 0 To .Cls_MeisaiData.Length - 1

                                '既にリンク値が有る(入力された可能性が有り)場合
                                If String.IsNullOrEmpty(.Cls_MeisaiData(Int_Loop1).Str_Goods_LinkNo) = False Then
                                    ' A row that already carries a link number, for example one
                                    ' typed in by hand, is counted and left as it is, so running
                                    ' this again never overwrites it.
                                    Int_Cnt1 += 1
                                    Continue For
                                End If

                                '検索文字列を取得
                                Obj_Val = Nothing
                                ' Picks the row's key from its kind and conversion setting. Each
                                ' branch casts the row to the detail type of that kind, so
                                ' Cls_MeisaiData must hold rows of that type; a mismatched row
                                ' throws InvalidCastException, which the Catch passes on.
                                Select Case ClsVal_DKind.Int_Kind

                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                                        ' D_Hyakaten_01 takes Str_HinName for the HinName styles
                                        ' and Str_Field_A for the A styles.
                                        With CType(.Cls_MeisaiData(Int_Loop1), NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten01_Info)

                                            Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Hyakaten01

                                                ' The plain and the _Torikomi variant of a style
                                                ' read the same row field here; they differ only in
                                                ' which goods field the key is compared with in the
                                                ' loop further down.
                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_Field_A)

                                            End Select

                                        End With


                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                                        ' D_Hyakaten_02 takes Str_HinName for the HinName styles
                                        ' and Str_GoodsCode for the A styles.
                                        With CType(.Cls_MeisaiData(Int_Loop1), NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten02_Info)

                                            Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Hyakaten02

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_GoodsCode)

                                            End Select

                                        End With


                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                                        ' D_Kagu takes Str_HinName for the HinName styles and
                                        ' Str_Kikaku for the A styles.
                                        With CType(.Cls_MeisaiData(Int_Loop1), NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info)

                                            Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Kagu

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_Kikaku)

                                            End Select

                                        End With


                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                        ' D_Kashi takes Str_HinName for the HinName styles and
                                        ' Str_CommonCode for the A styles.
                                        With CType(.Cls_MeisaiData(Int_Loop1), NSDSystemTable.NSDTbl_Uriage_Meisai_Kashi_Info)

                                            Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Kashi

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_CommonCode)

                                            End Select

                                        End With


                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                                        ' D_Gyousai reads Str_HinName for both Style_HinName and
                                        ' Style_A; any other setting leaves the key Nothing, so no
                                        ' row of this kind is linked under it.
                                        With CType(.Cls_MeisaiData(Int_Loop1), NSDSystemTable.NSDTbl_Uriage_Meisai_Gyousai_Info)

                                            Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Gyousai

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                            End Select

                                        End With


                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                                        ' D_Type_C follows the same rule as D_Gyousai: Str_HinName
                                        ' for Style_HinName and Style_A, no key for other
                                        ' settings.
                                        With CType(.Cls_MeisaiData(Int_Loop1), NSDSystemTable.NSDTbl_Uriage_Meisai_TypeC_Info)

                                            Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_TypeC

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                            End Select

                                        End With

                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                                        ' D_Type_E pairs its styles differently: Style_HinName and
                                        ' Style_A_Torikomi use Str_GoodsCode, Style_A and
                                        ' Style_Torikomi_B use Str_GoodsName, and
                                        ' Style_HinName_Torikomi and Style_Torikomi_C use
                                        ' Str_KataBan.
                                        With CType(.Cls_MeisaiData(Int_Loop1), NSDSystemTable.NSDTbl_Uriage_Meisai_TypeE_Info)

                                            Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_TypeE

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_GoodsCode)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Torikomi_B

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_GoodsName)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Torikomi_C

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_KataBan)

                                            End Select

                                        End With

                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                                        ' D_Sports takes Str_HinName for the HinName styles and
                                        ' Str_HinBan for the A styles.
                                        With CType(.Cls_MeisaiData(Int_Loop1), NSDSystemTable.NSDTbl_Uriage_Meisai_Sports_Info)

                                            Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Sports

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_HinBan)

                                            End Select

                                        End With


                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                                        ' D_Turnaround takes Str_HinName for Style_HinName and
                                        ' Style_A_Torikomi, Str_Kikaku for Style_A and
                                        ' Style_Torikomi_B, and the whole Str_GoodsCode for
                                        ' Style_HinName_Torikomi and Style_Torikomi_C.
                                        With CType(.Cls_MeisaiData(Int_Loop1), NSDSystemTable.NSDTbl_Uriage_Meisai_Turnaround_Info)

                                            Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Turnaround

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A, _
                                                    NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Torikomi_B

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_Kikaku)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Torikomi_C

                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_GoodsCode)

                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Yama_DaiTousan, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Yama_Choubo, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Love, _
                                                     NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Yama_Mitumori

                                                    ' The four remaining styles use only one line of a
                                                    ' possibly multi-line Str_GoodsCode: line one for
                                                    ' Style_Yama_DaiTousan and Style_Love, line two for
                                                    ' Style_Yama_Choubo and Style_Yama_Mitumori.
                                                    Obj_Val = Mdl_LowLevelFunction.CloneStringValue(.Str_GoodsCode)
                                                    Dim Str_Splits() As String = Nothing
                                                    ' NSD_StringInfo is disposable, and Using releases
                                                    ' it right after the split even if the split throws.
                                                    Using Cls_Str As New NSDClass.NSD_StringInfo()
                                                        ' Two vbCrLf are appended before splitting on vbCrLf
                                                        ' so that indexes 0 and 1 can be read even when the
                                                        ' code has no line break. If NSDSplit cuts at each
                                                        ' vbCrLf, a code "X" gives "X", "" and "", so the
                                                        ' second-line styles get an empty key that never
                                                        ' matches.
                                                        Str_Splits = Cls_Str.NSDSplit(Obj_Val & vbCrLf & vbCrLf, vbCrLf)
                                                    End Using

                                                    ' The same setting is checked again, now to choose
                                                    ' which split line becomes the key.
                                                    Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Turnaround

                                                        '品番１
                                                        Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Yama_DaiTousan, _
                                                             NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Love

                                                            Obj_Val = Str_Splits(0)

                                                        Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Yama_Choubo, _
                                                              NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Yama_Mitumori

                                                            ' Line two becomes the key; for a code "P1" & vbCrLf
                                                            ' & "P2" the key is "P2".
                                                            Obj_Val = Str_Splits(1)

                                                    End Select

                                            End Select

                                        End With

                                End Select

                                '取得データをループして、取得項目が一致した場合
                                For Int_Loop3 = 0 To Cls_Goods_Data_ArrayList.Count - 1

                                    ' Every loaded goods record is tested and the loop has no
                                    ' early exit, so when several records match the same key the
                                    ' last one in ID-list order is the link left on the row.
                                    Cls_Goods_Item = CType(Cls_Goods_Data_ArrayList.Item(Int_Loop3), NSD_PG_DaityouDataInfo)

                                    'まずは初期化
                                    Dim TgtVal As Object = Nothing

                                    ' Picks the goods-record field to compare with. Each kind
                                    ' casts Obj_Data(1) to its own goods table type, and most
                                    ' _Torikomi styles compare the row's key with the record's
                                    ' Str_DGetCode.
                                    Select Case ClsVal_DKind.Int_Kind

                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                                            ' D_Hyakaten_01: Style_HinName compares Str_HinName,
                                            ' Style_A compares the row's Str_Field_A with Str_A,
                                            ' and both Torikomi styles use Str_DGetCode; with
                                            ' Style_HinName_Torikomi a row whose Str_HinName
                                            ' equals a record's Str_DGetCode is linked.
                                            With CType(Cls_Goods_Item.Obj_Data(1), NSDSystemTable.NSDTbl_GoodsHyakaten1Info)

                                                Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Hyakaten01

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_A)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi, _
                                                         NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_DGetCode)
                                                End Select

                                            End With


                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                                            ' D_Hyakaten_02: Style_A compares the row's
                                            ' Str_GoodsCode with Str_SCode, and both Torikomi
                                            ' styles compare the key with Str_DGetCode.
                                            With CType(Cls_Goods_Item.Obj_Data(1), NSDSystemTable.NSDTbl_GoodsHyakaten02Info)

                                                Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Hyakaten02

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_SCode)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi, _
                                                         NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_DGetCode)

                                                End Select

                                            End With


                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                                            ' D_Kagu: Style_A compares Str_Kikaku on both sides,
                                            ' and both Torikomi styles compare the key with
                                            ' Str_DGetCode.
                                            With CType(Cls_Goods_Item.Obj_Data(1), NSDSystemTable.NSDTbl_GoodsKaguInfo)

                                                Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Kagu

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_Kikaku)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi, _
                                                         NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_DGetCode)

                                                End Select

                                            End With


                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                            ' D_Kashi: Style_A compares Str_CommonCode on both
                                            ' sides, and both Torikomi styles compare the key with
                                            ' Str_DGetCode.
                                            With CType(Cls_Goods_Item.Obj_Data(1), NSDSystemTable.NSDTbl_GoodsKashiInfo)

                                                Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Kashi

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_CommonCode)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi, _
                                                         NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_DGetCode)

                                                End Select

                                            End With


                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                                            ' D_Gyousai: Style_A keeps the row's Str_HinName as
                                            ' key but compares it with the record's Str_DGetCode,
                                            ' not with Str_HinName.
                                            With CType(Cls_Goods_Item.Obj_Data(1), NSDSystemTable.NSDTbl_GoodsGyousaiInfo)

                                                Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Gyousai

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_DGetCode)

                                                End Select

                                            End With


                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                                            ' D_Type_C: as with D_Gyousai, Style_A compares the
                                            ' row's Str_HinName with the record's Str_DGetCode.
                                            With CType(Cls_Goods_Item.Obj_Data(1), NSDSystemTable.NSDTbl_GoodsTypeCInfo)

                                                Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_TypeC

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_DGetCode)

                                                End Select

                                            End With

                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                                            ' D_Type_E: Style_HinName matches the row's
                                            ' Str_GoodsCode to Str_Code, Style_A the row's
                                            ' Str_GoodsName to Str_HinName, Style_HinName_Torikomi
                                            ' Str_KataBan to Str_KataBan, and the other three
                                            ' Torikomi styles compare their keys with
                                            ' Str_DGetCode.
                                            With CType(Cls_Goods_Item.Obj_Data(1), NSDSystemTable.NSDTbl_GoodsTypeEInfo)

                                                Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_TypeE

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_Code)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_KataBan)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi, _
                                                         NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Torikomi_B, _
                                                         NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Torikomi_C

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_DGetCode)

                                                End Select

                                            End With

                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                                            ' D_Sports: Style_A compares the row's Str_HinBan with
                                            ' the record's Str_Hinban, and both Torikomi styles
                                            ' compare the key with Str_DGetCode.
                                            With CType(Cls_Goods_Item.Obj_Data(1), NSDSystemTable.NSDTbl_GoodsSportsInfo)

                                                Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Sports

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A
                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_Hinban)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi, _
                                                         NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_DGetCode)


                                                End Select

                                            End With


                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                                            ' D_Turnaround: Style_HinName_Torikomi,
                                            ' Style_Yama_DaiTousan and Style_Yama_Choubo compare
                                            ' with Str_SCode, and the other Torikomi styles,
                                            ' Style_Love and Style_Yama_Mitumori compare with
                                            ' Str_DGetCode; a code "P1" & vbCrLf & "P2" under
                                            ' Style_Yama_Choubo links to a record whose Str_SCode
                                            ' is "P2".
                                            With CType(Cls_Goods_Item.Obj_Data(1), NSDSystemTable.NSDTbl_GoodsTurnaroundInfo)

                                                Select Case ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Turnaround

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_HinName)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_Kikaku)

                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi, _
                                                         NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Yama_DaiTousan, _
                                                         NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Yama_Choubo

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_SCode)


                                                    Case NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi, _
                                                        NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Torikomi_B, _
                                                        NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Torikomi_C, _
                                                        NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Love, _
                                                        NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_Yama_Mitumori

                                                        TgtVal = Mdl_LowLevelFunction.CloneStringValue(.Str_DGetCode)

                                                End Select

                                            End With
                                    End Select

                                    '一致した場合(商品マスタ読み込みnoがセットされているデータ上書き)
                                    If String.IsNullOrEmpty(CStr(Obj_Val)) = False AndAlso Obj_Val = TgtVal Then

                                        ' Reached only for a non-empty key equal to TgtVal; the
                                        ' comparison is late bound, and a TgtVal left Nothing
                                        ' cannot equal the non-empty key. The row then gets the
                                        ' goods ID as text for its link and Obj_Data(0).Str_No as
                                        ' its read number.
                                        .Cls_MeisaiData(Int_Loop1).Str_Goods_LinkNo = Cls_Goods_Item.Int64_ID.ToString
                                        .Cls_MeisaiData(Int_Loop1).Str_Goods_ReadNo = Cls_Goods_Item.Obj_Data(0).Str_No
                                        Int_Cnt1 += 1
                                        ' Only the set shown on screen touches controls. The -1
                                        ' turns NUD_ReadData's number into a zero-based index, so
                                        ' a value of 3 updates the screen while Int_Cnt is 2;
                                        ' other sets are linked in data only.
                                        If Int_Cnt = NUD_ReadData.Value - 1 Then

                                            ' Text boxes are matched to rows by position; a
                                            ' missing list or a row index past its end leaves the
                                            ' screen unchanged while the row keeps its new link.
                                            If ClsVal_DKind.Cls_GoodsIDTextBoxList Is Nothing = False AndAlso _
                                               ClsVal_DKind.Cls_GoodsIDTextBoxList.Count - 1 >= Int_Loop1 Then

                                                Dim TextBox As NSDTextBox = CType(ClsVal_DKind.Cls_GoodsIDTextBoxList.Item(Int_Loop1), NSDTextBox)
                                                ' Tag holds the goods ID used as the link, and Text
                                                ' shows the read number.
                                                TextBox.SetTextBox.Tag = .Cls_MeisaiData(Int_Loop1).Str_Goods_LinkNo
                                                TextBox.SetTextBox.Text = .Cls_MeisaiData(Int_Loop1).Str_Goods_ReadNo

                                            End If
                                        End If
                                    End If

                                Next  'For Int_Loop3
                            Next 'For Int_Loop1
                        End With
                    End If

                Next '表示データループ


            End With

        Catch ex As Exception
            ' Throw without an argument passes the exception on with its original stack trace;
            ' rows linked before the failure keep their links.
            Throw
        Finally
            ' Runs on every exit path, including the Style_NotGet and empty-list returns, where
            ' the list is still Nothing and nothing is done.
            If Cls_Goods_Data_ArrayList Is Nothing = False Then
                ' Dropping the cached records is safe here, because the rows keep only the ID text
                ' and the read number taken from them.
                Cls_Goods_Data_ArrayList.Clear()
                Cls_Goods_Data_ArrayList = Nothing
            End If
        End Try
    End Sub


End Class
