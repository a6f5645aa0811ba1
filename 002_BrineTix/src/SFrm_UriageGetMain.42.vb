' Looks up a goods master record from the key text typed into one detail row of a sales slip, then
' writes that record's number and its link record number into a fixed field of the same row.
' Connect_Goods picks the master file, the search-info index and the key field from the slip kind
' and its CSV goods-conversion setting. It then passes a one-key argument object to
' SetSearchArgumentInfo, which turns the start value (and an optional end value) into packed
' search keys prefixed with a two-digit use-kind code. GetOneSearchList, and the identical
' GetGoodsSearch, run the search through ClsPub_DataFile while two event handlers are subscribed
' for the duration of the call, one of which pumps the message loop. Connect_Goods reads the first
' hit by its record number and fires the target control's lost-focus processing. Every method
' catches its exceptions, so a failure ends the routine quietly instead of propagating.
Imports System.Reflection
Imports NSD_DenpyoDataInfo
Imports NSDDataFile
Imports NSDDataFile.NSD_DataFileInfo
Imports NSDSystemTable
Imports NSDSystemTableWrite

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "【 データファイルアクセス情報 】"

#End Region

#Region "【 🔷サブルーチン：品物マスタのデータを取得 】"

    ''' <summary>
    ''' Fills the link field of detail row IntVal_GyouNo from the goods master. It returns without
    ''' changes when the slip kind's conversion setting is Style_NotGet, when the search finds
    ''' nothing, or on any exception. Row 0 is the first detail row, placed directly after the
    ''' header controls.
    ''' </summary>
    Private Sub Connect_Goods(ByRef ClsRef_DKind As NSD_DenpyouKindCtrlInfo, ByVal IntVal_GyouNo As Integer)
        Try
            Dim Cls_Goods As NSD_DataFileInfo = Nothing
            Dim ClsA As New NSD_PG_SetSearchArgumentInfo
            Dim ClsGetTextBox As String = Nothing
            ' The search takes a single key value, so the start-data array built below has exactly
            ' one element.
            Dim IntCls_SearchKeyInNo As Integer = 1     '品物マスタから検索する
            Dim IntCls_Left_Right As Integer = 0
            Dim IntCls_Codebar As Integer = 0
            Dim IntCls_HeaderKind As Integer
            Dim EnumCls_Tbl As NSDSystemTable.TableNo
            Dim EnumCls_TblMeisai As NSDSystemTable.TableNo
            Dim IntCls_TableFieldCount As Integer
            Dim IntCls_TableFieldMeisaiCount As Integer
            Dim ClsTableIndex As NSDSystemTableWrite.NSDTableItemIndexInfo
            Dim IntCls_CtrlNo As Integer

            '伝票データのヘッダー種類
            IntCls_HeaderKind = CInt(ClsRef_DKind.Get_DenpyouHeaderKind)

            '売上伝票および売上明細のテーブルを設定
            EnumCls_Tbl = TableNo.Tbl_UriageDenpyou
            EnumCls_TblMeisai = TableNo.Tbl_UriageMeisai

            'ヘッダーの構成数を取得
            IntCls_TableFieldCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(EnumCls_Tbl, IntCls_HeaderKind,
                                                           NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount,
                                                           NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            '明細行毎の構成数を取得
            IntCls_TableFieldMeisaiCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(EnumCls_TblMeisai, IntCls_HeaderKind,
                                                          NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount,
                                                          NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            'テーブル種類から値を取得
            ClsTableIndex = ClsPub_SystemTableWrite.TableCtrlIndex(EnumCls_TblMeisai, IntCls_HeaderKind)

            'データ種類から品物マスタファイルを取得
            Select Case ClsRef_DKind.Int_Kind
                Case NSD_DENPYOU_KIND.D_Hyakaten_01
                    ' Each slip kind reads its own setting property, but every one is compared
                    ' against NSD_CONVERT_GOODS_Hyakaten01 members. Here both Torikomi styles
                    ' search with info 5 and keep the key field of their plain counterpart.
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Hyakaten01
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                            '読み込まない設定が行われている
                            Exit Sub
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                            IntCls_Left_Right = 1
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A
                            IntCls_Left_Right = 2
                            IntCls_Codebar = 3
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi
                            IntCls_Left_Right = 5
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi
                            IntCls_Left_Right = 5
                            IntCls_Codebar = 3
                    End Select
                    Cls_Goods = Cls_Goods_Hyakaten_01_FileInfo
                Case NSD_DENPYOU_KIND.D_Hyakaten_02
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Hyakaten02
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                            '読み込まない設定が行われている
                            Exit Sub
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                            IntCls_Left_Right = 1
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A
                            IntCls_Left_Right = 2
                            IntCls_Codebar = 3
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi
                            IntCls_Left_Right = 4
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi
                            IntCls_Left_Right = 4
                            IntCls_Codebar = 3
                    End Select
                    Cls_Goods = Cls_Goods_Hyakaten_02_FileInfo
                ' For this kind the key field assignment is swapped compared with Hyakaten:
                ' Style_HinName reads field 3 and Style_A reads field 4.
                Case NSD_DENPYOU_KIND.D_Kagu
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Kagu
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                            '読み込まない設定が行われている
                            Exit Sub
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                            IntCls_Left_Right = 1
                            IntCls_Codebar = 3
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A
                            IntCls_Left_Right = 2
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi
                            IntCls_Left_Right = 3
                            IntCls_Codebar = 3
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi
                            IntCls_Left_Right = 3
                            IntCls_Codebar = 4
                    End Select
                    Cls_Goods = Cls_Goods_Kagu_FileInfo
                Case NSD_DENPYOU_KIND.D_Kashi
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Kashi
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                            '読み込まない設定が行われている
                            Exit Sub
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                            IntCls_Left_Right = 1
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A
                            IntCls_Left_Right = 2
                            IntCls_Codebar = 5
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi
                            IntCls_Left_Right = 5
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi
                            IntCls_Left_Right = 5
                            IntCls_Codebar = 5
                    End Select
                    Cls_Goods = Cls_Goods_Kashi_FileInfo
                ' Only Style_HinName and Style_A are handled for this kind. Both read field 3 and
                ' differ only in the search info (1 or 2).
                Case NSD_DENPYOU_KIND.D_Gyousai
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Gyousai
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                            '読み込まない設定が行われている
                            Exit Sub
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                            IntCls_Left_Right = 1
                            IntCls_Codebar = 3
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A
                            IntCls_Left_Right = 2
                            IntCls_Codebar = 3
                    End Select
                    Cls_Goods = Cls_Goods_Gyousai_FileInfo
                Case NSD_DENPYOU_KIND.D_Type_C
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_TypeC
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                            '読み込まない設定が行われている
                            Exit Sub
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                            IntCls_Left_Right = 1
                            IntCls_Codebar = 3
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A
                            IntCls_Left_Right = 2
                            IntCls_Codebar = 3
                    End Select
                    Cls_Goods = Cls_Goods_Type_C_FileInfo
                ' This kind also accepts the raw values 5 and 6 beyond the named styles. Both use
                ' search info 4, with key field 5 or 6.
                Case NSD_DENPYOU_KIND.D_Type_E
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_TypeE
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                            '読み込まない設定が行われている
                            Exit Sub
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                            IntCls_Left_Right = 3
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A
                            IntCls_Left_Right = 1
                            IntCls_Codebar = 5
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi
                            IntCls_Left_Right = 2
                            IntCls_Codebar = 6
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi
                            IntCls_Left_Right = 4
                            IntCls_Codebar = 4
                        Case 5
                            IntCls_Left_Right = 4
                            IntCls_Codebar = 5
                        Case 6
                            IntCls_Left_Right = 4
                            IntCls_Codebar = 6
                    End Select
                    Cls_Goods = Cls_Goods_Type_E_FileInfo
                Case NSD_DENPYOU_KIND.D_Sports
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Sports
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                            '読み込まない設定が行われている
                            Exit Sub
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                            IntCls_Left_Right = 1
                            IntCls_Codebar = 3
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A
                            IntCls_Left_Right = 2
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi
                            IntCls_Left_Right = 9
                            IntCls_Codebar = 3
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi
                            IntCls_Left_Right = 9
                            IntCls_Codebar = 4
                    End Select
                    Cls_Goods = Cls_Goods_Sports_FileInfo
                ' Values 7 and 8 share search info 3 and key field 5 with Style_HinName_Torikomi.
                ' Values 9 and 10 share info 7 and field 5 with value 6. Values 7 to 10
                ' additionally pick one line of a multi-line key further down.
                Case NSD_DENPYOU_KIND.D_Turnaround
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Turnaround
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                            '読み込まない設定が行われている
                            Exit Sub
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                            IntCls_Left_Right = 1
                            IntCls_Codebar = 3
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A
                            IntCls_Left_Right = 2
                            IntCls_Codebar = 4
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi, 7, 8
                            IntCls_Left_Right = 3
                            IntCls_Codebar = 5
                        Case NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi
                            IntCls_Left_Right = 7
                            IntCls_Codebar = 3
                        Case 5
                            IntCls_Left_Right = 7
                            IntCls_Codebar = 4
                        Case 6, 9, 10
                            IntCls_Left_Right = 7
                            IntCls_Codebar = 5
                    End Select
                    Cls_Goods = Cls_Goods_Turnaround_FileInfo
            End Select

            '検索キーのコントロール
            IntCls_CtrlNo = ClsTableIndex.Items(IntCls_Codebar)
            IntCls_CtrlNo += IntCls_TableFieldCount + (IntCls_TableFieldMeisaiCount * IntVal_GyouNo)
            ClsGetTextBox = ClsRef_DKind.Cls_TextBox(IntCls_CtrlNo).SetTextBox.Text

            ' Only non-empty text is trimmed. Nothing stays Nothing and goes into the search as
            ' the key value.
            If String.IsNullOrEmpty(ClsGetTextBox) = False Then ClsGetTextBox = ClsGetTextBox.Trim

            ' For Turnaround settings 7 to 10 the key field may hold two lines. Settings 7 and 9
            ' search with the first line, 8 and 10 with the second.
            Select Case ClsRef_DKind.Int_Kind
                Case NSD_DENPYOU_KIND.D_Turnaround
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Turnaround
                        Case 7, 8, 9, 10
                            '品物を取得する処理を行う必要がある
                            Dim StrArrayX() As String = Nothing

                            Using ClsStr As New NSDClass.NSD_StringInfo
                                ' Two CRLFs are appended before splitting. If NSDSplit keeps empty
                                ' pieces, index 1 then exists even when the text has only one
                                ' line.
                                StrArrayX = ClsStr.NSDSplit(ClsGetTextBox & vbCrLf & vbCrLf, vbCrLf)
                            End Using

                            Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_GoodsConvert_Turnaround
                                Case 7, 9
                                    ClsGetTextBox = StrArrayX(0)
                                Case 8, 10
                                    ClsGetTextBox = StrArrayX(1)
                            End Select
                    End Select
            End Select

            '改行で切り取る
            Using ClsStr As New NSDClass.NSD_StringInfo
                ' This runs for every slip kind and applies NSDCutString with vbCrLf as the
                ' delimiter, so the key is cut at a line break before it is searched.
                ClsGetTextBox = ClsStr.NSDCutString(ClsGetTextBox, vbCrLf)
            End Using

            '品物マスタを引く
            With ClsA
                ' The search-info index and file chosen above decide which master file is searched
                ' and by which key.
                .IntCls_SearchInfoNo = IntCls_Left_Right
                .Cls_FileInfo = Cls_Goods
                ' IntCls_SearchKeyInNo is 1, so this is a one-element array holding the prepared
                ' key text. SetSearchArgumentInfo reads one start value per field of the chosen
                ' search info.
                ReDim .StrCls_StartData(IntCls_SearchKeyInNo - 1)
                .StrCls_StartData(0) = ClsGetTextBox
            End With

            ' False requests only a start key, so no upper-bound key is packed and the lookup
            ' matches the start key alone.
            SetSearchArgumentInfo(ClsA, False)

            ' Asks for one result. The Boolean return is not used; the outcome is read from
            ' Cls_SearchKeyList instead.
            Call GetOneSearchList(ClsA, 1)

            If ClsA.Cls_SearchKeyList Is Nothing = False Then

                ' A Nothing list and an empty list both mean no match, and the row is left
                ' unchanged.
                If ClsA.Cls_SearchKeyList.Length = 0 Then Exit Sub

                Dim IntCls_GetDataCount As Integer = 0
                Dim IntCls_DataRecNo As Long = 0
                Dim ClsGetData As Object = Nothing

                '見つかったのでデータを所得
                If ClsPub_DataFile.Read_DataFile(ClsGetData, IntCls_GetDataCount, Cls_Goods.FileNo, ClsA.Cls_SearchKeyList(0).Int64_RecodeNo) = False Then Exit Sub
                If ClsGetData Is Nothing Then Exit Sub

                '品物マスタ
                ClsGetTextBox = ClsGetData.Str_No
                ' The link record number is taken from the found record and stored alongside its
                ' number further down.
                IntCls_DataRecNo = ClsGetData.Int64_LinkDataParentID     '代理先レコード番号

                ' Every listed slip kind writes the result into detail field 2. Any other kind
                ' keeps the key field index chosen earlier.
                Select Case ClsRef_DKind.Int_Kind
                    Case NSD_DENPYOU_KIND.D_Hyakaten_01

                        IntCls_Codebar = 2  '代理先のコントロール番号

                    Case NSD_DENPYOU_KIND.D_Hyakaten_02

                        IntCls_Codebar = 2  '代理先のコントロール番号

                    Case NSD_DENPYOU_KIND.D_Kagu

                        IntCls_Codebar = 2  '代理先のコントロール番号

                    Case NSD_DENPYOU_KIND.D_Kashi

                        IntCls_Codebar = 2  '代理先のコントロール番号

                    Case NSD_DENPYOU_KIND.D_Gyousai

                        IntCls_Codebar = 2  '代理先のコントロール番号

                    Case NSD_DENPYOU_KIND.D_Type_C

                        IntCls_Codebar = 2  '代理先のコントロール番号

                    Case NSD_DENPYOU_KIND.D_Type_E

                        IntCls_Codebar = 2  '代理先のコントロール番号

                    Case NSD_DENPYOU_KIND.D_Sports

                        IntCls_Codebar = 2  '代理先のコントロール番号

                    Case NSD_DENPYOU_KIND.D_Turnaround

                        IntCls_Codebar = 2  '代理先のコントロール番号

                End Select


                '代理先レコード番号をコントロールに格納
                IntCls_CtrlNo = ClsTableIndex.Items(IntCls_Codebar)
                IntCls_CtrlNo += IntCls_TableFieldCount + (IntCls_TableFieldMeisaiCount * IntVal_GyouNo)

                With ClsRef_DKind.Cls_TextBox(IntCls_CtrlNo)
                    ' The record number is displayed in the control. The link record number is
                    ' kept both in Tag and in the GeneralStyleNo object; the CType throws into the
                    ' Catch if GeneralStyleNo is another type.
                    .SetTextBox.Text = ClsGetTextBox    '代理先番号
                    .SetTextBox.Tag = IntCls_DataRecNo  '代理先レコード番号
                    CType(.GeneralStyleNo, NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = IntCls_DataRecNo
                End With

                ' Setting Text from code does not move focus, so the lost-focus processing for
                ' this control is invoked directly.
                TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(IntCls_CtrlNo))

            End If

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Has the same body as GetOneSearchList. It runs the search with an argument already prepared
    ''' by SetSearchArgumentInfo and returns GetInputSearchKeyData's result, or False if the call
    ''' throws.
    ''' </summary>
    Private Function GetGoodsSearch(ByRef ClsRef_AInfo As NSD_PG_SetSearchArgumentInfo, ByVal IntVal_GetCount As Integer) As Boolean

        Dim BlnCls_Set As Boolean = False

        Try
            With ClsRef_AInfo
                ' The handlers are attached only for the duration of this search.
                AddHandler ClsPub_DataFile.Event_SearchOneDataCheck, AddressOf Me.SearchOneDataCheckEventHandler
                AddHandler ClsPub_DataFile.Event_SearchGetOneData, AddressOf Me.SearchGetOneDataEventHandler
                Try
                    BlnCls_Set = ClsPub_DataFile.GetInputSearchKeyData(.Cls_SearchArgumentInfo, _
                                                                       .IntCls_GetStyle, _
                                                                       .IntCls_GetEndStyle, _
                                                                       .Cls_FSearchInfo, _
                                                                       .IntCls_SearchInfoNo, _
                                                                       .Cls_SearchKeyList, _
                                                                       IntVal_GetCount, _
                                                                       NSD_SEARCH_GET_STYLE_LARGE_SAMLL.STYLE_SMALL, False)

                Catch ex As Exception

                Finally
                    ' Removed in Finally even when the search throws. Each AddHandler adds another
                    ' delegate, so without removal the handlers would run once per earlier call.
                    RemoveHandler ClsPub_DataFile.Event_SearchGetOneData, AddressOf Me.SearchGetOneDataEventHandler
                    RemoveHandler ClsPub_DataFile.Event_SearchOneDataCheck, AddressOf Me.SearchOneDataCheckEventHandler
                End Try
            End With
        Catch ex As Exception

        End Try

        Return BlnCls_Set

    End Function

    ''' <summary>
    ''' データファイル検索する為の基本設定を行う
    ''' </summary>
    ''' <param name="ClsRef_AInfo">引数情報</param>
    Private Sub SetSearchArgumentInfo(ByRef ClsRef_AInfo As NSD_PG_SetSearchArgumentInfo, Optional ByVal BlnVal_SetEnd As Boolean = True)

        ' Builds Cls_FSearchInfo, IntCls_GetStyle and Cls_SearchArgumentInfo on the argument from
        ' its Cls_FileInfo, IntCls_SearchInfoNo, StrCls_StartData and optionally StrCls_EndData.
        ' Any exception leaves whatever was set so far.
        Try
            ' IntCls_Max is the index of the upper-bound key pack. It is 1 when an end key is
            ' wanted and 0 when only a start key is used, so every array sized by it has two
            ' elements or one.
            Dim IntCls_Max As Integer = 1 'データ取得終了の設定を行うと「1」にする
            Dim NsdSKeyInfoArray() As NSDDataFile.NSD_SEARCH_KEY_FIELDS_INFO = Nothing
            Dim IntCls_FieldCount As Integer
            Dim EnumCls_UseKind As NSD_DATA_USE_KIND
            Dim ObjCls_PackData() As Object
            Dim StrCls_KeyFieldName() As String
            Dim IntCls_PackCount As Integer
            Dim ClsFieldInfo As FieldInfo
            Dim IntCls_AryCount As Integer
            Dim IntCls_FieldCountCount As Integer

            If BlnVal_SetEnd = False Then IntCls_Max = 0

            '取得する件数を初期化
            With ClsRef_AInfo

                '検索ヘッダーのフィールド名
                IntCls_FieldCount = .Cls_FileInfo.SearchInfo(.IntCls_SearchInfoNo).FieldNames.Length

                .Cls_FSearchInfo = .Cls_FileInfo.SearchInfo(.IntCls_SearchInfoNo)
                ReDim .IntCls_GetStyle(IntCls_FieldCount - 1)
                ' Every search field is compared for equality.
                For IntCls_FieldCountCount = 0 To .IntCls_GetStyle.Length - 1
                    '一致するデータを取得設定
                    .IntCls_GetStyle(IntCls_FieldCountCount) = NSD_SEARCH_GET_STYLE.GET_EQUAL
                Next

                '使用区分
                EnumCls_UseKind = NSD_DATA_USE_KIND.USE_OK

                ' The prefix stays USE_OK unless the record class lacks a field named
                ' StrPub_Field_Name_UseKind, in which case it becomes USE_UNKNOWN. When FileClass
                ' is an array, the first element's type is checked. When FileClass is Nothing,
                ' USE_OK is kept.
                If .Cls_FileInfo.FileClass Is Nothing = False Then
                    ClsFieldInfo = Nothing
                    If IsArray(.Cls_FileInfo.FileClass) = True Then
                        ClsFieldInfo = .Cls_FileInfo.FileClass(0).GetType.GetField(Mdl_Common.StrPub_Field_Name_UseKind)
                    Else
                        ClsFieldInfo = .Cls_FileInfo.FileClass.GetType.GetField(Mdl_Common.StrPub_Field_Name_UseKind)
                    End If
                    If ClsFieldInfo Is Nothing = False Then
                        EnumCls_UseKind = NSD_DATA_USE_KIND.USE_OK
                    Else
                        EnumCls_UseKind = NSD_DATA_USE_KIND.USE_UNKNOWN
                    End If
                End If

                ReDim StrCls_KeyFieldName(IntCls_Max)

                ' The use-kind code becomes a two-digit prefix. For example, an enum value of 3
                ' gives "03" for the start key and "04" for the end prefix.
                StrCls_KeyFieldName(0) = Convert.ToString(CInt(EnumCls_UseKind)).PadLeft(2, "0"c)

                If BlnVal_SetEnd = True Then
                    StrCls_KeyFieldName(IntCls_Max) = Convert.ToString(CInt(EnumCls_UseKind) + 1).PadLeft(2, "0"c)
                End If

                ReDim NsdSKeyInfoArray(IntCls_Max)
                ' Builds one pack per bound, and each pack holds one item per search field with
                ' the field name and a single search string.
                For IntCls_PackCount = 0 To NsdSKeyInfoArray.Length - 1

                    NsdSKeyInfoArray(IntCls_PackCount) = New NSDDataFile.NSD_SEARCH_KEY_FIELDS_INFO

                    ReDim NsdSKeyInfoArray(IntCls_PackCount).Item(IntCls_FieldCount - 1)

                    For IntCls_AryCount = 0 To IntCls_FieldCount - 1

                        NsdSKeyInfoArray(IntCls_PackCount).Item(IntCls_AryCount) = New NSDDataFile.NSD_SEARCH_KEY_FIELD_INFO

                        With NsdSKeyInfoArray(IntCls_PackCount).Item(IntCls_AryCount)

                            ' Field names are copied in the order the search info lists them, so
                            ' start and end values must use the same order.
                            .FieldName = CStr(ClsRef_AInfo.Cls_FSearchInfo.FieldNames(IntCls_AryCount).Clone)
                            ReDim .SearchData(0)

                            ' When IntCls_Max is 0, Case 0 takes pack 0, so the end-key branch is
                            ' only reached when there are two packs.
                            Select Case IntCls_PackCount
                                Case 0

                                    .SearchData(0) = StrCls_KeyFieldName(IntCls_PackCount)
                                    ' The start key is the prefix plus that field's start value.
                                    ' StrCls_StartData needs at least IntCls_FieldCount entries,
                                    ' otherwise the index error is caught and the argument stays
                                    ' unbuilt.
                                    .SearchData(0) &= Mdl_LowLevelFunction.CloneStringValue(ClsRef_AInfo.StrCls_StartData(IntCls_AryCount))

                                Case IntCls_Max

                                    ' A non-empty end value gets the start prefix. An empty one
                                    ' becomes the bare next prefix, for example "04". If
                                    ' StrCls_EndData is Nothing, SearchData(0) of the end pack
                                    ' stays unassigned.
                                    If ClsRef_AInfo.StrCls_EndData Is Nothing = False Then
                                        If String.IsNullOrEmpty(ClsRef_AInfo.StrCls_EndData(IntCls_AryCount)) = False Then
                                            .SearchData(0) = StrCls_KeyFieldName(0) & Mdl_LowLevelFunction.CloneStringValue(ClsRef_AInfo.StrCls_EndData(IntCls_AryCount))
                                        Else
                                            .SearchData(0) = StrCls_KeyFieldName(IntCls_PackCount)
                                        End If
                                    End If

                            End Select

                        End With

                    Next

                Next

                ' Each pack is turned into a search-key object of the file's record class by
                ' SetDataClassSearchKeyData.
                ReDim ObjCls_PackData(IntCls_Max)

                ObjCls_PackData(0) = ClsPub_DataFile.SetDataClassSearchKeyData(.Cls_FileInfo, NsdSKeyInfoArray(0))

                If BlnVal_SetEnd = True Then
                    ObjCls_PackData(IntCls_Max) = ClsPub_DataFile.SetDataClassSearchKeyData(.Cls_FileInfo, NsdSKeyInfoArray(IntCls_Max))
                End If
                ' This default argument is replaced by the GetArgumentInfo result below unless
                ' that call throws.
                .Cls_SearchArgumentInfo = New NSDDataFile.NSD_SEARCH_ARGUMENT_INFO

                ' With an end key, both packed keys are passed as a range. Otherwise only the
                ' start key is passed.
                If BlnVal_SetEnd = True Then
                    .Cls_SearchArgumentInfo = ClsPub_DataFile.GetArgumentInfo(.Cls_FileInfo,
                                                                           .IntCls_SearchInfoNo,
                                                                           0,
                                                                           ObjCls_PackData(0),
                                                                           .Cls_FSearchInfo,
                                                                           ObjCls_PackData(IntCls_Max))
                Else
                    .Cls_SearchArgumentInfo = ClsPub_DataFile.GetArgumentInfo(.Cls_FileInfo,
                                                                           .IntCls_SearchInfoNo,
                                                                           0,
                                                                           ObjCls_PackData(0),
                                                                           .Cls_FSearchInfo)
                End If

            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 検索を実行する
    ''' </summary>
    ''' <param name="ClsRef_AInfo">検索用引数情報</param>
    ''' <returns>取得したデータがあればTRUE，なければFALSE</returns>
    Private Function GetOneSearchList(ByRef ClsRef_AInfo As NSD_PG_SetSearchArgumentInfo, ByVal IntVal_GetCount As Integer) As Boolean

        ' Starts as False, so a thrown search also returns False.
        Dim BlnCls_Set As Boolean = False

        Try
            With ClsRef_AInfo
                AddHandler ClsPub_DataFile.Event_SearchOneDataCheck, AddressOf Me.SearchOneDataCheckEventHandler
                AddHandler ClsPub_DataFile.Event_SearchGetOneData, AddressOf Me.SearchGetOneDataEventHandler
                Try
                    ' IntVal_GetCount caps the number of hits placed in Cls_SearchKeyList. The
                    ' remaining flags are passed unchanged on every call.
                    BlnCls_Set = ClsPub_DataFile.GetInputSearchKeyData(.Cls_SearchArgumentInfo, _
                                                                       .IntCls_GetStyle, _
                                                                       .IntCls_GetEndStyle, _
                                                                       .Cls_FSearchInfo, _
                                                                       .IntCls_SearchInfoNo, _
                                                                       .Cls_SearchKeyList, _
                                                                       IntVal_GetCount, _
                                                                       NSD_SEARCH_GET_STYLE_LARGE_SAMLL.STYLE_SMALL, False)

                Catch ex As Exception

                Finally
                    ' Removed in Finally so the subscriptions never outlive this call or pile up
                    ' across repeated searches.
                    RemoveHandler ClsPub_DataFile.Event_SearchGetOneData, AddressOf Me.SearchGetOneDataEventHandler
                    RemoveHandler ClsPub_DataFile.Event_SearchOneDataCheck, AddressOf Me.SearchOneDataCheckEventHandler
                End Try
            End With
        Catch ex As Exception

        End Try

        Return BlnCls_Set

    End Function

    ''' <summary>
    ''' データを抽出中に使用する
    ''' </summary>
    Private Sub SearchOneDataCheckEventHandler(ByRef sender As Object, ByRef ObjRef_SearchOneDataCheckInfo As NSDDataFile.NSD_SEARCH_ONE_DATA_CHECK_INFO)
        ' DoEvents processes queued window messages during the search, so the form keeps
        ' repainting. User input and other event code can also run before the search returns.
        Try
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 抽出後に検索キーデータにデータ設定時に使用する
    ''' </summary>
    Private Sub SearchGetOneDataEventHandler(ByRef sender As Object, ByRef ObjRef_SearchKeyInfo As NSDDataFile.NSD_DATA_SearchKeyInfo)
        ' Takes no action on the key info; the found keys are read from Cls_SearchKeyList once the
        ' search returns.
        Try
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
