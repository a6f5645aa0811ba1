' Builds, for this form, the parallel lists that say which customer and goods tables must be read:
' one entry per table, holding a new record object, its data file number, its control-table enum
' and its link ID. Each Init routine replaces the caller's NSD_PG_DataReadWriteInfo with a new one
' and appends the common table first, so it sits at index 0. It then walks the company's
' LargeDenpyouUsed flags and appends the dedicated tables for each enabled large classification.
' Appends go through SetNewWriteDataInfo_Customer or SetNewWriteDataInfo_Goods, which grow the
' arrays together so one index addresses the same table in each. An optional Boolean array,
' indexed by control-table enum value, can drop dedicated tables, and any exception ends a routine
' early with no report.
Imports NSDCtrl
Imports NSDD_Ctrl

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "Defined Variable"


#End Region 'Defined Variable

#Region "Initialize Variable"

    ''' <summary>
    ''' 得意先データの読み込み処理物を初期化する
    ''' </summary>
    ''' <param name="ClsRef_DataReadWriteInfo">[IN/OUT]得意先データの読み込み処理物が格納される</param>
    ''' <param name="BlnVal_InputOk">[IN]選択されているテーブルの初期化工程可否（ Nothing可 ）</param>
    ''' <remarks></remarks>
    Private Sub Init_Customer_DataReadWriteInfo(ByRef ClsRef_DataReadWriteInfo As NSD_PG_DataReadWriteInfo, _
                                                ByVal BlnVal_InputOk() As Boolean)
        ' The list is rebuilt from scratch on each call. The object held by
        ' ClsRef_DataReadWriteInfo is replaced, the common entry goes first, and dedicated entries
        ' follow in LargeDenpyouUsed index order.
        Dim Int_Loop1 As Integer
        Dim Int_Loop2 As Integer
        Dim Int_Loop3 As Integer
        Dim intWk_TableNo As NSD_PG_Customer_CtrlTableInfo
        ' Holds the index returned by the last append; it stays -1 until an append succeeds.
        Dim intWk_DataWriteNo As Integer = -1
        ' Up to two dedicated tables per classification: slot 0 for every mapped classification,
        ' slot 1 only for the Hyakaten one.
        Dim IntWk_SelectNum() As NSD_PG_Customer_CtrlTableInfo
        ' Link IDs are filled slot for slot alongside IntWk_SelectNum.
        Dim IntWk_Customer_LinkDataID() As NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID
        ' Per-table gate taken from BlnVal_InputOk, or True when that array is Nothing.
        Dim blnWk_DataInputOk As Boolean

        Try
            ' The common table is appended unconditionally, without consulting BlnVal_InputOk, so
            ' entry 0 of every list built here is the customer common record.
            intWk_TableNo = NSD_PG_Customer_CtrlTableInfo.Table_CustomerCommonInfo

            '前処理
            ClsRef_DataReadWriteInfo = New NSD_PG_DataReadWriteInfo
           
            '得意先共通テーブルの情報を設定する
            intWk_DataWriteNo = SetNewWriteDataInfo_Customer(ClsRef_DataReadWriteInfo.Obj_ClsData, _
                                                             ClsRef_DataReadWriteInfo.Int_TableFileNoList, _
                                                             intWk_TableNo, _
                                                             ClsRef_DataReadWriteInfo.Int_CtrlTableInfoList, _
                                                             ClsRef_DataReadWriteInfo.Int_LinkDataInfo)

            '==========================================================================
            '   得意先専用テーブルの情報を設定する
            '   （選択している大分類数分繰り返し）
            '==========================================================================
            '領域を確保する
            ReDim IntWk_Customer_LinkDataID(1)
            ' ReDim with upper bound 1 gives indexes 0 and 1, just enough for the two Hyakaten
            ' tables.
            ReDim IntWk_SelectNum(1)

            With ClsPub_Table.MyCompanyInfo
                ' The loop index doubles as the large classification number, so LargeDenpyouUsed
                ' must be ordered to match the NSD_DefCusLargeDNo constants tested below; an
                ' enabled flag at an index with no matching case appends nothing.
                For Int_Loop1 = 0 To .LargeDenpyouUsed.Length - 1
                    '選択の分類
                    If (.LargeDenpyouUsed(Int_Loop1) = True) Then
                        '領域を初期化する
                        For Int_Loop2 = 0 To IntWk_SelectNum.Length - 1
                            ' Both slots are reset for every enabled classification because the
                            ' Hyakaten case fills slot 1 and the others do not. Without the reset,
                            ' a later single-table classification such as Kagu would leave
                            ' Table_CustomerHyakaten02Info in slot 1 and append it a second time.
                            IntWk_SelectNum(Int_Loop2) = NSD_PG_Customer_CtrlTableInfo.Table_Unknown
                            IntWk_Customer_LinkDataID(Int_Loop2) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_UNKNOWN
                        Next

                        '仮の情報を取得する
                        Select Case Int_Loop1
                            ' Hyakaten is the only classification here that maps to two dedicated
                            ' tables; they are appended in slot order, Hyakaten1 before
                            ' Hyakaten02.
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_HYAKATEN
                                IntWk_SelectNum(0) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerHyakaten1Info
                                IntWk_Customer_LinkDataID(0) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerHyakaten1Info
                                IntWk_SelectNum(1) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerHyakaten02Info
                                IntWk_Customer_LinkDataID(1) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerHyakaten02Info
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_KAGU
                                IntWk_SelectNum(0) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerKaguInfo
                                IntWk_Customer_LinkDataID(0) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerKaguInfo
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_KASHI
                                IntWk_SelectNum(0) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerKashiInfo
                                IntWk_Customer_LinkDataID(0) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerKashiInfo
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_GYOUSAI
                                IntWk_SelectNum(0) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerGyousaiInfo
                                IntWk_Customer_LinkDataID(0) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerGyousaiInfo
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_TYPEC
                                IntWk_SelectNum(0) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerTypeCInfo
                                IntWk_Customer_LinkDataID(0) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerTypeCInfo
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_TYPEE
                                IntWk_SelectNum(0) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerTypeEInfo
                                IntWk_Customer_LinkDataID(0) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerTypeEInfo
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_SPORT
                                IntWk_SelectNum(0) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerSportInfo
                                IntWk_Customer_LinkDataID(0) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerSportsInfo
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_TURNAROUND
                                IntWk_SelectNum(0) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerTurnaroundInfo
                                IntWk_Customer_LinkDataID(0) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerTurnaroundInfo
                            ' The FREE_TEMP classifications set nothing, so both slots stay
                            ' Table_Unknown and an enabled flag for them adds no entry.
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_FREE_TEMP1
                                '未定義
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_FREE_TEMP2
                                '未定義
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_FREE_TEMP3
                                '未定義
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_FREE_TEMP4
                                '未定義
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_FREE_TEMP5
                                '未定義
                            Case NSD_DefCusLargeDNo.DEF_VAL_TOKUISAKI_OTODOKELIST
                                IntWk_SelectNum(0) = NSD_PG_Customer_CtrlTableInfo.Table_CustomerOtodokeListInfo
                                IntWk_Customer_LinkDataID(0) = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerOtodokeListInfo
                        End Select

                        ' Slots still at Table_Unknown are skipped, so a single-table
                        ' classification appends one entry and Hyakaten appends two.
                        For Int_Loop3 = 0 To IntWk_SelectNum.Length - 1
                            If (IntWk_SelectNum(Int_Loop3) <> NSD_PG_Customer_CtrlTableInfo.Table_Unknown) Then
                                intWk_TableNo = IntWk_SelectNum(Int_Loop3)

                                blnWk_DataInputOk = True
                                ' A given gate array is indexed by the enum's numeric value, so it
                                ' must be long enough to cover every dedicated table value; an
                                ' out-of-range index throws, and the Catch turns that into an
                                ' early exit.
                                If (BlnVal_InputOk Is Nothing = False) Then
                                    blnWk_DataInputOk = BlnVal_InputOk(intWk_TableNo)
                                End If

                                If (blnWk_DataInputOk = True) Then
                                    ' Example: with only Hyakaten and Kagu enabled and no gate
                                    ' array, the list ends with four entries: common at 0, then
                                    ' the Hyakaten pair and the Kagu table in the order of their
                                    ' classification indexes.
                                    intWk_DataWriteNo = SetNewWriteDataInfo_Customer(ClsRef_DataReadWriteInfo.Obj_ClsData, _
                                                                                     ClsRef_DataReadWriteInfo.Int_TableFileNoList, _
                                                                                     intWk_TableNo, _
                                                                                     ClsRef_DataReadWriteInfo.Int_CtrlTableInfoList, _
                                                                                     ClsRef_DataReadWriteInfo.Int_LinkDataInfo)
                                End If
                            End If
                        Next

                    End If
                Next
            End With

        Catch ex As Exception
            ' Any exception ends the routine silently; the caller keeps whatever entries had
            ' already been appended before the failure.
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' 得意先データの読み込みに必要な情報を設定する
    ''' </summary>
    ''' <param name="ClsRef_DataWrite">[IN/OUT]読み込みデータ格納変数が設定される</param>
    ''' <param name="IntRef_TableFileNoList">[IN/OUT]読み込み対象のテーブル一覧 が設定される</param>
    ''' <param name="IntVal_TableInfoNo">[IN]対象となるデータの管理番号が設定される</param>
    ''' <param name="IntRef_TableInfoList">[IN/OUT]得意先データの管理一覧が設定される</param>
    ''' <param name="IntRef_LinkDataInfo">[IN/OUT]問合せ用の情報が設定される</param>
    ''' <returns>情報を登録した所在が返ります</returns>
    ''' <remarks></remarks>
    Private Function SetNewWriteDataInfo_Customer(ByRef ClsRef_DataWrite() As Object, _
                                                  ByRef IntRef_TableFileNoList() As NSDDataFile.NSD_FILE_NO, _
                                                  ByVal IntVal_TableInfoNo As NSD_PG_Customer_CtrlTableInfo, _
                                                  ByRef IntRef_TableInfoList() As NSD_PG_Customer_CtrlTableInfo, _
                                                  ByRef IntRef_LinkDataInfo() As NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID) As Integer

        ' Appends one entry to four parallel arrays and returns its index, or -1 if anything
        ' throws. The new index is taken from ClsRef_DataWrite alone and applied to all four, so
        ' the arrays must stay the same length between calls.
        SetNewWriteDataInfo_Customer = -1

        Try
            Dim int_Customer_LinkDataID As NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID
            Dim int_WriteNo As Integer

            ' Example: if ClsRef_DataWrite already holds 3 records (indexes 0 to 2), int_WriteNo
            ' becomes 3. If it is Nothing, int_WriteNo is 0 and the ReDims below create
            ' one-element arrays.
            int_WriteNo = 0
            If (ClsRef_DataWrite Is Nothing = False) Then
                int_WriteNo = ClsRef_DataWrite.Length
            End If

            ' ReDim Preserve with upper bound int_WriteNo adds exactly one element and keeps the
            ' existing entries; on a Nothing argument it creates the array.
            ReDim Preserve ClsRef_DataWrite(int_WriteNo)
            ReDim Preserve IntRef_TableFileNoList(int_WriteNo)
            ReDim Preserve IntRef_TableInfoList(int_WriteNo)
            ' All four arrays are grown before the Select Case, so a table number with no case
            ' still gets an entry whose record slot is Nothing and whose link ID stays ID_UNKNOWN.
            ReDim Preserve IntRef_LinkDataInfo(int_WriteNo)

            int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_UNKNOWN
            '大分類毎の専用ファイル配列を初期化する
            Select Case IntVal_TableInfoNo
                '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerCommonInfo
                    ' The common record is the only one whose Int64_LinkDataID array is created
                    ' here: New Long(9) {} gives ten elements, indexes 0 to 9.
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerCommonInfo
                    With CType(ClsRef_DataWrite(int_WriteNo), NSDSystemTable.NSDTbl_CustomerCommonInfo)
                        .Int64_LinkDataID = New Long(9) {}
                    End With
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerCommonInfo

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerHyakaten1Info
                    ' Each dedicated case only creates the matching empty record and picks its
                    ' link ID; no fields are set.
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerHyakaten1Info
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerHyakaten1Info

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerHyakaten02Info
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerHyakaten02Info
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerHyakaten02Info

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerKaguInfo
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerKaguInfo
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerKaguInfo

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerKashiInfo
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerKashiInfo
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerKashiInfo

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerGyousaiInfo
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerGyousaiInfo
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerGyousaiInfo

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerTypeCInfo
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerTypeCInfo
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerTypeCInfo

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerTypeEInfo
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerTypeEInfo
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerTypeEInfo

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerSportInfo
                    ' The names differ in this pair (Table_CustomerSportInfo against
                    ' NSDTbl_CustomerSportsInfo and ID_CustomerSportsInfo), so the match is kept
                    ' by hand here.
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerSportsInfo
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerSportsInfo

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerTurnaroundInfo
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerTurnaroundInfo
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerTurnaroundInfo

                    '======================================
                Case NSD_PG_Customer_CtrlTableInfo.Table_CustomerOtodokeListInfo
                    ClsRef_DataWrite(int_WriteNo) = New NSDSystemTable.NSDTbl_CustomerOtodokeListInfo
                    int_Customer_LinkDataID = NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID.ID_CustomerOtodokeListInfo

            End Select
            ' The file number is looked up in two steps: Int_CustomerTableNo maps the enum value
            ' to a position, and ClsPub_Table.IntPub_TableFileNo gives the file number at that
            ' position.
            IntRef_TableFileNoList(int_WriteNo) = ClsPub_Table.IntPub_TableFileNo(Int_CustomerTableNo(IntVal_TableInfoNo))
            ' If the lookup above throws, the arrays have already grown and the new record is in
            ' place, but this slot and the link ID slot keep their default values and -1 is
            ' returned.
            IntRef_TableInfoList(int_WriteNo) = IntVal_TableInfoNo
            IntRef_LinkDataInfo(int_WriteNo) = int_Customer_LinkDataID

            ' The index is returned only after all four slots of the entry are filled.
            SetNewWriteDataInfo_Customer = int_WriteNo

        Catch ex As Exception
            ' The result stays at the -1 set on entry.
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 商品データの読み込み処理物を初期化する
    ''' </summary>
    ''' <param name="ClsRef_DataReadWriteInfo">[IN/OUT]商品データの読み込み処理物が格納される</param>
    ''' <param name="BlnVal_InputOk">[IN]選択されているテーブルの初期化工程可否（ Nothing可 ）</param>
    ''' <remarks></remarks>
    Private Sub Init_Goods_DataReadWriteInfo(ByRef ClsRef_DataReadWriteInfo As NSD_PG_DataReadWriteInfo, _
                                             ByVal BlnVal_InputOk() As Boolean)
        ' Works like the customer routine, for goods tables. It reads the same LargeDenpyouUsed
        ' flags but tests them against NSD_DefGoodsLargeDNo constants, and it appends through
        ' SetNewWriteDataInfo_Goods with the same four arrays.
        Dim Int_Loop1 As Integer
        Dim Int_Loop2 As Integer
        Dim Int_Loop3 As Integer
        Dim IntWk_SelectNum() As NSD_PG_Goods_CtrlTableInfo
        Dim intWk_TableNo As NSD_PG_Goods_CtrlTableInfo
        Dim intWk_DataWriteNo As Integer = -1
        Dim intWk_Goods_LinkDataID() As NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID
        Dim blnWk_DataInputOk As Boolean

        Try

            ' The goods common table is appended first and regardless of BlnVal_InputOk, so it
            ' occupies index 0.
            intWk_TableNo = NSD_PG_Goods_CtrlTableInfo.Table_GoodsCommonInfo

            '前処理
            ClsRef_DataReadWriteInfo = New NSD_PG_DataReadWriteInfo


            '商品共通テーブルの情報を設定する
            intWk_DataWriteNo = SetNewWriteDataInfo_Goods(ClsRef_DataReadWriteInfo.Obj_ClsData, _
                                                          ClsRef_DataReadWriteInfo.Int_TableFileNoList, _
                                                          intWk_TableNo, _
                                                          ClsRef_DataReadWriteInfo.Int_CtrlTableInfoList, _
                                                          ClsRef_DataReadWriteInfo.Int_LinkDataInfo)

            '==========================================================================
            '   商品専用テーブルの情報を設定する
            '   （選択している大分類数分繰り返し）
            '==========================================================================
            '領域を確保する
            ReDim intWk_Goods_LinkDataID(1)
            ' Upper bound 1 gives the two slots needed by the Hyakaten goods pair.
            ReDim IntWk_SelectNum(1)

            With ClsPub_Table.MyCompanyInfo
                ' The same flag array drives both routines, but here its index is compared with
                ' NSD_DefGoodsLargeDNo constants, so the flag order must also match the goods
                ' numbering.
                For Int_Loop1 = 0 To .LargeDenpyouUsed.Length - 1
                    '選択の分類
                    If (.LargeDenpyouUsed(Int_Loop1) = True) Then
                        '領域を初期化する
                        For Int_Loop2 = 0 To IntWk_SelectNum.Length - 1
                            ' Reset for the same reason as on the customer side: only the Hyakaten
                            ' case writes slot 1, and a stale value would be appended again for
                            ' the next enabled classification.
                            IntWk_SelectNum(Int_Loop2) = NSD_PG_Goods_CtrlTableInfo.Table_Unknown
                            intWk_Goods_LinkDataID(Int_Loop2) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_UNKNOWN
                        Next

                        '仮の情報を取得する
                        Select Case Int_Loop1
                            ' Hyakaten is the only goods classification with two dedicated tables,
                            ' appended 1Info then 02Info.
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_HYAKATEN
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsHyakaten1Info
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsHyakaten1Info
                                IntWk_SelectNum(1) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsHyakaten02Info
                                intWk_Goods_LinkDataID(1) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsHyakaten02Info

                            ' KASEKKEI selects the Kagu goods table, KASEKKEI_KASHI the Kashi
                            ' table and KASEKKEI_GYOUSAI the Gyousai table.
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_KASEKKEI
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsKaguInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsKaguInfo
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_KASEKKEI_KASHI
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsKashiInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsKashiInfo
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_KASEKKEI_GYOUSAI
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsGyousaiInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsGyousaiInfo
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_TYPEC
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsTypeCInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsTypeCInfo
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_TYPEE
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsTypeEInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsTypeEInfo
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_SPORTS
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsSportsInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsSportsInfo
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_TURNAROUND
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsTurnaroundInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsTurnaroundInfo

                            ' FREE_TEMP1 leaves both slots at Table_Unknown, so nothing is
                            ' appended for it.
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_FREE_TEMP1
                                '未定義
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_YAMATO
                                ' The Yamato, Sagawa, Seinou and Yubin classifications have no
                                ' counterpart among the customer cases.
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsYamatoInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsYamatoInfo
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_SAGAWA
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsSagawaInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsSagawaInfo
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_SEINOU
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsSeinouInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsSeinouInfo
                            Case NSD_DefGoodsLargeDNo.DEF_VAL_SHOUHIN_YUBIN
                                IntWk_SelectNum(0) = NSD_PG_Goods_CtrlTableInfo.Table_GoodsYubinInfo
                                intWk_Goods_LinkDataID(0) = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsYubinInfo

                        End Select

                        '仮の情報１（領域分繰り返し）
                        For Int_Loop3 = 0 To IntWk_SelectNum.Length - 1
                            '対象がある場合
                            If (IntWk_SelectNum(Int_Loop3) <> NSD_PG_Goods_CtrlTableInfo.Table_Unknown) Then
                                intWk_TableNo = IntWk_SelectNum(Int_Loop3)

                                blnWk_DataInputOk = True
                                If (BlnVal_InputOk Is Nothing = False) Then
                                    ' The goods gate array is indexed by
                                    ' NSD_PG_Goods_CtrlTableInfo values and must cover the largest
                                    ' dedicated goods value; an out-of-range index throws and ends
                                    ' the routine.
                                    blnWk_DataInputOk = BlnVal_InputOk(intWk_TableNo)
                                End If

                                If (blnWk_DataInputOk = True) Then
                                    ' Entries are appended in classification-index order, slot 0
                                    ' before slot 1, after the common entry at 0.
                                    intWk_DataWriteNo = SetNewWriteDataInfo_Goods(ClsRef_DataReadWriteInfo.Obj_ClsData, _
                                                                                  ClsRef_DataReadWriteInfo.Int_TableFileNoList, _
                                                                                  intWk_TableNo, _
                                                                                  ClsRef_DataReadWriteInfo.Int_CtrlTableInfoList, _
                                                                                  ClsRef_DataReadWriteInfo.Int_LinkDataInfo)
                                End If
                            End If
                        Next
                    End If
                Next
            End With

        Catch ex As Exception
            ' Exceptions end the routine silently, leaving the goods entries appended up to that
            ' point.
            Exit Sub
        End Try

    End Sub

#End Region   'Initialize Variable

End Class
