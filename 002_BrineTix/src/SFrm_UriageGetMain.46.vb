' Defines the slip-reading form's nested data types and the handlers that pick a settings file and
' step through the slips read so far. The enums and holder classes describe slip kinds, control
' placement, search arguments, table indices, and one read slip's file offsets and data; several
' holders clone themselves with MemberwiseClone. The NUD_ReadData spinner is the shared cursor:
' its 1-based Value selects entry Value - 1 of the current kind's Cls_ReadData list. The left and
' right buttons move it by one, and Move_NextNotGetData jumps it to the next entry whose
' Bln_GetData is False. SetDispDataToBuffer writes the screen back into the entry last shown, and
' choosing a settings file reloads the layout, relabels the read commands and then runs the New
' handler.
Partial Public Class SFrm_UriageGetMain

    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

#End Region


    Public Class myInfoData

        ''' <summary>
        ''' Holds four integer position and size values for a window, alongside the field b.
        ''' </summary>
        Public Class WindowState
            Public b As Integer
            Public Top As Integer
            Public Left As Integer
            Public Height As Integer
            Public Width As Integer
        End Class

        Public Class Info
            Public State As WindowState
        End Class


    End Class


#Region " 定数・データ型 "
    '** 電票作成用定数

    Public Delegate Sub Form_RefreshEventHandler()

    Private Enum NSD_PG_D_Sports_DKind
        D_Sports1 = 0
        D_Sports2 = 1
    End Enum
    Private Enum NSD_PG_D_Turnaround_DKind
        D_Turnaround_1 = 0
        D_Turnaround_2 = 1
        D_Turnaround_Type = 2
        D_Turnaround_Type_1 = 3
        D_Turnaround_Tegaki = 4
        D_Turnaround_Tegaki_1 = 5
        D_Turnaround_3 = 6
        D_Turnaround_4 = 7
    End Enum
    ''' <summary>
    ''' D_Nyukin and D_Std_Uriage share the value 0, so converting 0 back to a name yields only one
    ''' of them. Values run from 0 to 9 and then continue at 11, so 10 matches no member.
    ''' </summary>
    Private Enum NSD_PG_DenpyouKind_Cmb_Style
        D_Nyukin = 0
        D_Std_Uriage = 0
        D_Hyakaten01 = 1
        D_Hyakaten02 = 2
        D_Kagu = 3
        D_Kashi = 4
        D_Gyousai = 5
        D_TypeC = 6
        D_TypeE = 7
        D_Sports = 8
        D_Turnaround = 9
        D_Yamato = 11
        D_Sagawa = 12
        D_Seinou = 13
        D_Yubin = 14
    End Enum

    Private Enum NSD_PG_D_Hyakaten01_DKind
        D_Hyakaten_Kaitori_5Line = 0
        D_Hyakaten_Itaku_5Line = 1
        D_Hyakaten_Itaku_6Line = 2
        D_Hyakaten_Kaitori_5Line_GaiMoji_Nothing = 3
        D_Hyakaten_Itaku_5Line_GaiMoji_Nothing = 4
        D_Hyakaten_Kaitori_5Line_GaiMoji = 5
        D_Hyakaten_Kaitori_6Line = 6
        D_Hyakaten_6Line = 7
        D_Hyakaten_Tegaki6Line = 8
    End Enum

    Private Enum NSD_PG_Denpyou_Location
        X = 12
        Y = 194
    End Enum

#Region " コントロール位置用クラス "

    ''' <summary>
    ''' Ties one slip control to its item, its text entry and its database field. Int_ItemIndex and
    ''' Int_TextIndex start at -1, which is outside any zero-based index, and the list and item
    ''' references start as Nothing.
    ''' </summary>
    Public Class NSD_PG_Text_DenpyoInfo

        Public Int_CtrlStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_CTRL_STYLE = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_CTRL_STYLE.Style_Nothing           'コントロールの種類
        Public Int_ItemIndex As Integer = -1                                    'アイテムのインデックス
        Public Int_TextIndex As Integer = -1                                    'テキストのインデックス
        Public Cls_TextList As ArrayList = Nothing
        Public Cls_CtrlList As ArrayList = Nothing
        Public Cls_Item As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
        Public Cls_FieldInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing '対応するデータベース内容
        Public Int_GyouNo As Integer = 0

    End Class

    '** 印刷設定関連クラス
    Public Class NSD_PG_SettingInfo
        Public Int_SelectNo As Integer = 0
        Public Int_DataFileStyle As NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE
    End Class

    ''' <summary>
    ''' Each instance carries the movement settings for one control of a slip kind. The before and
    ''' after counts default to 1, the skip count to 0 and the skip group to -1.
    ''' </summary>
    Public Class NSD_PG_DenpyouCtrlSettingInfo
        Public Int_CStyle As NSDControlMove.NSD_CM_Ctrl_Style = NSDControlMove.NSD_CM_Ctrl_Style.Style_TextBox
        Public Cls_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Nothing
        Public Ctrl_TabPage As TabPage = Nothing
        Public Int_MIndex As Integer = 0
        Public Int_TxtBoxIndex As Integer = 0
        Public Int_CheckBoxIndex As Integer = 0
        Public Int_CmbBoxIndex As Integer = 0
        Public Int_BeforeMoveCount As Integer = 1                               '　移動前のコントロールのインデックス数（通常　１）
        Public Int_BeforeMoveSkipCount As Integer = 0                           '　読飛ばし数
        Public Int_AfterMoveCount1 As Integer = 1                               '　移動後のコントロールのインデックス数（通常　１）
        Public Int_AfterMoveCount2 As Integer = 1                               '　移動後のコントロールのインデックス数（通常　１）
        Public Int_SkipGroupNo As Integer = -1                                  '　スキップグループ番号（-1なら該当無し）　
        Public Int_SIndex As Integer = 0
        Public Cls_CM_MInfo As NSDControlMove.NSD_CM_MoveInfo = Nothing

    End Class

    ''' <summary>
    ''' Bln_SetOk starts False and the numeric fields start at -1. A reader can therefore tell that
    ''' no size has been filled in yet.
    ''' </summary>
    Public Class NSD_PG_TagItemSize
        Public Bln_SetOk As Boolean = False         'セットＯＫ
        Public SetBound() As Boolean
        Public Bounds() As System.Drawing.Rectangle
        Public Int_TabWakuWidth As Integer = -1     '領域の横幅
        Public Int_AfterSpaceX As Integer = -1      '前のアイテムから幾つスペースを離すか
        Public Int_AfterSpaceWidth As Integer = -1  'スペースの横幅
        Public Sng_Height As Single = -1            '行間
    End Class

    Public Class NSD_PG_SeikyuSimeDayInfo

        Public Str_SimeDay As String = Nothing                   'しめ日
        Public Int_SeikyuMonth As Integer = 0                    '請求月
        Public Int_SeikyuOneDay As Integer = 0               '請求月初めの日数

    End Class

#End Region

#Region " テキストボックスコントロールスタイル№クラス "

    Public Class NSD_PG_TextBoxGeneralStyleNo
        Public Int_TableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
        Public Int64_DataRecodeNo As Long = 0
    End Class

#End Region


#Region " 検索引数情報クラス "

    ''' <summary>
    ''' Bundles the data file, search names, get styles, start and end values and key list used for
    ''' one search.
    ''' </summary>
    Public Class NSD_PG_SetSearchArgumentInfo
        Implements IDisposable

#Region " メンバー "
        Public IntCls_SearchInfoNo As Integer
        Public Cls_FileInfo As NSDDataFile.NSD_DataFileInfo                         'データファイル
        Public Cls_FSearchInfo As NSDDataFile.NSD_SEARCH_DATA_NAME_INFO
        Public IntCls_GetStyle() As NSDDataFile.NSD_SEARCH_GET_STYLE
        Public IntCls_GetEndStyle() As NSDDataFile.NSD_SEARCH_GET_STYLE = Nothing
        Public StrCls_StartData() As String = Nothing
        Public StrCls_EndData() As String = Nothing
        Public Cls_SearchArgumentInfo As NSDDataFile.NSD_SEARCH_ARGUMENT_INFO = Nothing
        Public Cls_SearchKeyList() As NSDDataFile.NSD_DATA_SearchKeyInfo = Nothing '検索キー

#End Region

#Region " コンストラクタ "

        Public Sub New()

            Try

            Catch ex As Exception

            End Try

        End Sub

#End Region

#Region " Dispose "
        ''' <summary>
        ''' Dispose only drops references: each key entry is set to Nothing before the array itself,
        ''' and no other cleanup is done here. Any exception is swallowed, so Dispose never throws
        ''' to its caller.
        ''' </summary>
        Overloads Sub Dispose() Implements IDisposable.Dispose

            Try
                Cls_FileInfo = Nothing
                Cls_FSearchInfo = Nothing
                IntCls_GetStyle = Nothing
                StrCls_StartData = Nothing
                StrCls_EndData = Nothing
                Cls_SearchArgumentInfo = Nothing

                If Cls_SearchKeyList IsNot Nothing Then
                    Dim IntLoopCnt As Integer
                    For IntLoopCnt = 0 To Cls_SearchKeyList.Length - 1
                        If Cls_SearchKeyList(IntLoopCnt) IsNot Nothing Then
                            Cls_SearchKeyList(IntLoopCnt) = Nothing
                        End If
                    Next
                    Cls_SearchKeyList = Nothing
                End If
            Catch ex As Exception
            Finally

            End Try

        End Sub

#End Region


    End Class

#End Region


#Region " 読込１電票分情報クラス "

    ''' <summary>
    ''' One slip read from a data file, with its header offsets and ID, its file name and its parsed
    ''' data. Move_NextNotGetData reads Bln_GetData to find the next slip still to be loaded, and
    ''' SetDispDataToBuffer writes into Cls_DenpyouDataInfo.
    ''' </summary>
    Public Class NSD_PG_OneReadDenpyouInfo
        Implements IDisposable

        Public Bln_GetData As Boolean = False '読込完了の有無
        Public Int64_HeaderStartPoint As Long = 0
        Public Int64_HeaderEndPoint As Long = 0
        Public Int64_HeaderID As Long = 0
        Public Str_DataFileName As String = Nothing
        Public Cls_DenpyouDataInfo As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO = Nothing
        Public Sub New()
            Try

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Clears only the file name and data references. Any exception is swallowed.
        ''' </summary>
        Overloads Sub Dispose() Implements IDisposable.Dispose

            Try
                Str_DataFileName = Nothing
                Cls_DenpyouDataInfo = Nothing
            Catch ex As Exception

            End Try

        End Sub

    End Class
#End Region

#Region " １顧客、商品分の情報を１レコード分保持する為のクラス（カスタマ検索用）  "
    ''' <summary>
    ''' Holds one customer or goods record as parallel arrays of data objects, file numbers, control
    ''' table indices and link IDs.
    ''' </summary>
    Friend Class NSD_PG_DataReadWriteInfo
        Implements ICloneable

        Friend Obj_ClsData() As Object = Nothing
        Friend Int_TableFileNoList() As NSDDataFile.NSD_FILE_NO = Nothing
        Friend Int_CtrlTableInfoList() As Integer = Nothing
        Friend Int_LinkDataInfo() As NSDSystemTableWrite.NSD_CustomerCommonInfo_LinkDataID = Nothing

        ''' <summary>
        ''' MemberwiseClone is shallow. The clone gets its own array fields, but they point to the
        ''' same arrays as the original, so changing an element through either object shows in both.
        ''' </summary>
        Public Function Clone() As NSD_PG_DataReadWriteInfo
            '　（暗黙の実装）
            Clone = DirectCast(Me.MemberwiseClone(), _
                               NSD_PG_DataReadWriteInfo)
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            '　（明示的な実装）
            Return Me.Clone()
        End Function
    End Class

    ''' <summary>
    ''' Pairs a record ID with its data objects. Its Clone is shallow in the same way, so Obj_Data
    ''' is shared with the copy.
    ''' </summary>
    Friend Class NSD_PG_DaityouDataInfo
        Implements ICloneable


        Friend Int64_ID As Long = 0
        Friend Obj_Data() As Object = Nothing
        Public Function Clone() As NSD_PG_DaityouDataInfo
            '　（暗黙の実装）
            Clone = DirectCast(Me.MemberwiseClone(), NSD_PG_DaityouDataInfo)
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            '　（明示的な実装）
            Return Me.Clone()
        End Function
    End Class

    ''' <summary>
    ''' Keeps a start and end offset together with the text read between them. Because the fields
    ''' are a Long pair and a String, the shallow Clone still gives an independent copy of them.
    ''' </summary>
    Friend Class NSD_PG_ReadDataInfo

        Implements ICloneable

        Friend Int64_StartPoint As Long = 0
        Friend Int64_EndPoint As Long = 0
        Friend Str_Data As String = Nothing

        Public Function Clone() As NSD_PG_ReadDataInfo
            '　（暗黙の実装）
            Clone = DirectCast(Me.MemberwiseClone(), NSD_PG_ReadDataInfo)
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            '　（明示的な実装）
            Return Me.Clone()
        End Function
    End Class

    Friend Class NSD_PG_MeisaiCheckInfo

        Friend Int64_StartPoint As Long = 0
        Friend Int64_EndPoint As Long = 0

    End Class

#End Region

#Region " システムテーブル書き込み完了後条件定数 "

    ''' <summary>
    ''' Table_Unknown is -1 and the following members count up from 0, so Table_CustomerCommonInfo
    ''' is 0 and Table_CustomerOtodokeListInfo is 10. MaxIndex equals that last value and can be
    ''' used as an inclusive loop bound.
    ''' </summary>
    Friend Enum NSD_PG_Customer_CtrlTableInfo
        Table_Unknown = -1
        Table_CustomerCommonInfo
        Table_CustomerHyakaten1Info
        Table_CustomerHyakaten02Info
        Table_CustomerKaguInfo
        Table_CustomerKashiInfo
        Table_CustomerGyousaiInfo
        Table_CustomerTypeCInfo
        Table_CustomerTypeEInfo
        Table_CustomerSportInfo
        Table_CustomerTurnaroundInfo
        Table_CustomerOtodokeListInfo
        MaxIndex = 10
    End Enum

    ''' <summary>
    ''' The same numbering applies here: Table_GoodsCommonInfo is 0 and Table_GoodsYubinInfo is 13,
    ''' which MaxIndex repeats.
    ''' </summary>
    Friend Enum NSD_PG_Goods_CtrlTableInfo
        Table_Unknown = -1
        Table_GoodsCommonInfo
        Table_GoodsHyakaten1Info
        Table_GoodsHyakaten02Info
        Table_GoodsKaguInfo
        Table_GoodsKashiInfo
        Table_GoodsGyousaiInfo
        Table_GoodsTypeCInfo
        Table_GoodsTypeEInfo
        Table_GoodsSportsInfo
        Table_GoodsTurnaroundInfo
        Table_GoodsYamatoInfo
        Table_GoodsSagawaInfo
        Table_GoodsSeinouInfo
        Table_GoodsYubinInfo
        MaxIndex = 13
    End Enum

    Friend Enum NSD_PG_GoodsOrCustomer
        Style_Customer = 0
        Style_Goods = 1
    End Enum

#End Region

#Region " 複数伝票検索等で必要な定数 "

    ''' <summary>
    ''' Max_Index repeats the highest real member, Style_Denpyou = 1.
    ''' </summary>
    Friend Enum NSD_PG_ValueListStyle
        Style_All = 0
        Style_Denpyou = 1
        Max_Index = 1
    End Enum

    ''' <summary>
    ''' Style_Max equals Style_Footer, 2, giving an inclusive bound over header, detail and footer.
    ''' </summary>
    Private Enum NSD_PG_HeaderMeisaiStyle
        Style_Header = 0
        Style_Meisai = 1
        Style_Footer = 2
        Style_Max = 2
    End Enum

    Private Enum NSD_PG_PrinterPrintType
        Type_Nothing = 0    '印字しない
        Type_OneUnit = 1
        Type_AllUnit = 2
    End Enum

#End Region

#End Region

#Region " クラス変数 "


#End Region

#Region " メソッド "


    ''' <summary>
    ''' Saves what the screen shows into the buffered slip that was displayed before.
    ''' IntCls_BeforeNUDReadDataNo is a zero-based Cls_ReadData index, and -1 means nothing was
    ''' shown, so nothing is saved.
    ''' </summary>
    Private Sub SetDispDataToBuffer(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)


        Try
            '表示データを記憶する
            If IntCls_BeforeNUDReadDataNo <> -1 Then
                Dim IntLoopCnt_MCnt As Integer = 0
                ' Leaves without saving when WriteData_Check returns False. The count
                ' IntLoopCnt_MCnt holds after the call is used for the following steps.
                If Not WriteData_Check(IntLoopCnt_MCnt, True) Then Exit Sub
                ' With zero rows nothing is saved. Without this check, ReDim to -1 would replace
                ' the buffered details with an empty array.
                If IntLoopCnt_MCnt = 0 Then Exit Sub
                Dim ClsLoc_ReadDataInfo As NSD_PG_OneReadDenpyouInfo
                ClsLoc_ReadDataInfo = ClsRef_DKind.Cls_ReadData(IntCls_BeforeNUDReadDataNo)
                With ClsLoc_ReadDataInfo.Cls_DenpyouDataInfo
                    ' Resizes the detail array to exactly the row count while keeping existing
                    ' entries. For example, a count of 4 gives indices 0 to 3, and any rows beyond
                    ' that are dropped.
                    ReDim Preserve .Cls_MeisaiData(IntLoopCnt_MCnt - 1)
                    ' Hands header 0 and the resized detail array to the SetDispDataToBuffer
                    ' overload that takes them.
                    SetDispDataToBuffer(.Cls_HeaerData(0), .Cls_MeisaiData)
                End With
            End If


        Catch ex As Exception

        End Try


    End Sub
    '********************************************************************************
    '　機能：次の読込まれていないデータへ移る
    '　引数：無し 
    '　戻値：無し
    '********************************************************************************
    Private Sub Move_NextNotGetData()


        Try
            Dim DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim IntLoopCnt_Lcm As Integer
            Dim IntLoopCnt_LcmStart As Integer
            Dim IntLoopCnt_LcmEnd As Integer
            Dim IntLoopCnt_LcmLastStart As Integer
            Dim IntLoopCnt_LcmLastEnd As Integer
            Dim IntLoopCnt As Integer
            Dim ClsLoc_ReadDataInfo As NSD_PG_OneReadDenpyouInfo
            Dim BlnLoc_Find As Boolean
            Dim LngLoc_StartIndex As Integer
            '現在位置を取得する
            LngLoc_StartIndex = NUD_ReadData.Value - 1
            If LngLoc_StartIndex < 0 Then Exit Sub
            ' Adding one moves the index to the slip after the current one, so the first pass does
            ' not test the slip being shown.
            LngLoc_StartIndex += 1
            DKind = Cls_NowDenpyouKind
            IntLoopCnt_LcmStart = 0
            IntLoopCnt_LcmEnd = LngLoc_StartIndex - 1
            IntLoopCnt_LcmLastStart = LngLoc_StartIndex
            IntLoopCnt_LcmLastEnd = NUD_ReadData.Maximum - 1
            BlnLoc_Find = False
            ' Two passes wrap the search around the list. For example, with Value 3 and Maximum 5,
            ' the first pass tests indices 3 and 4 and the second tests 0 to 2. The first slip
            ' whose Bln_GetData is False becomes Value index + 1, and if none is found the Value
            ' stays unchanged.
            For IntLoopCnt_Lcm = 0 To 1
                For IntLoopCnt = IntLoopCnt_LcmLastStart To IntLoopCnt_LcmLastEnd
                    ' Cls_ReadData must have at least Maximum entries. A missing entry raises an
                    ' exception that is swallowed, and the search simply ends.
                    ClsLoc_ReadDataInfo = DKind.Cls_ReadData(IntLoopCnt)
                    If Not ClsLoc_ReadDataInfo.Bln_GetData Then
                        NUD_ReadData.Value = IntLoopCnt + 1
                        BlnLoc_Find = True
                        Exit For
                    End If
                Next
                If BlnLoc_Find Then Exit For
                ' Switches the range to the slips from the start of the list up to the current one
                ' for the second pass.
                IntLoopCnt_LcmLastStart = IntLoopCnt_LcmStart
                IntLoopCnt_LcmLastEnd = IntLoopCnt_LcmEnd
            Next
            Exit Sub


        Catch ex As Exception

        End Try


    End Sub

    Private Sub Cmb_SettingFile_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Shows a hint in the status bar while the settings combo box has focus.
            ToolStripStatusLabel1.Text = "設定名を選択します。"
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' 設定選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Cmb_SettingFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Exceptions from the worker are swallowed so the event never fails.
            Cmb_SettingFile_SelectedIndexChanged_Sub()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' 設定が選択されたら
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Cmb_SettingFile_SelectedIndexChanged_Sub()
        Try
            ' Guards against re-entry. A call that arrives while the flag is True clears the flag
            ' and returns without doing anything. The flag is reset at the end of the method and
            ' in the Catch block, so the next selection is processed.
            If BlnCls_Cmb_SettingFile_SelectedIndexChanged = True Then
                BlnCls_Cmb_SettingFile_SelectedIndexChanged = False
                Exit Sub
            Else
                BlnCls_Cmb_SettingFile_SelectedIndexChanged = True
            End If

            With Cmb_SettingFile
                Cls_NowSettingInfo = Nothing
                Select Case .SelectedIndex
                    ' Entry 0 of the combo box has no settings file behind it, so list item
                    ' SelectedIndex - 1 is used. For example, selecting 3 takes Cls_ItemList(2),
                    ' and the data layout file is read from that entry's file name.
                    Case Is > 0
                        Cls_NowSettingInfo = Mdl_SystemMain.ClsPub_DenpyouSettingFileList.Cls_ItemList(.SelectedIndex - 1).Clone
                        Dim ClsLoc_DenpyouDataSetting As NSD_Denpyo_ReadData_Info = Nothing
                        Read_DataLayoutFile(Cls_NowSettingInfo.Str_SettingInfoFileName, True)
                    ' Selection 0, or -1 when nothing is selected, starts from a fresh default
                    ' settings object.
                    Case Is <= 0
                        Cls_NowSettingInfo = Nothing
                        Cls_NowSettingInfo = New NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo
                End Select
            End With

            With Cls_NowSettingInfo
                Dim StrLoc_RName As String = Nothing
                Dim StrLoc_BName As String = Nothing
                Dim StrLoc_KName As String = Nothing
                Dim StrLoc_RBName As String = Nothing
                ' Labels the read and read-and-print commands to match the file style: one file,
                ' several chosen files, or several files read automatically. Any other style
                ' leaves all four strings as Nothing, and they are applied as Nothing.
                Select Case .Int_DataFileStyle
                    Case NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_OneFile
                        StrLoc_RName = "データ読込(&R)"
                        StrLoc_BName = "読込印刷(&E)"
                        StrLoc_KName = "データ読込"
                        StrLoc_RBName = "読込印刷"
                    Case NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Select_AnyFile
                        StrLoc_RName = "複数データ読込(&R)"
                        StrLoc_BName = "複数読込印刷(&E)"
                        StrLoc_KName = "複数データ読込"
                        StrLoc_RBName = "複数読込印刷"
                    Case NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Auto_AnyFile
                        StrLoc_RName = "複数データ自動読込(&R)"
                        StrLoc_BName = "複数自動読込印刷(&E)"
                        StrLoc_KName = "複数データ自動読込"
                        StrLoc_RBName = "複数自動読込印刷"
                End Select
                ' The function-key captions and the menu texts are updated as a pair for both
                ' commands. The key panel is then rebuilt so the new captions appear.
                Cls_KeyInfo.ChangeKeyString(Cls_FKey.Int_Key_DataRead, StrLoc_KName)
                TSMI_ReadData.Text = StrLoc_RName
                Cls_KeyInfo.ChangeKeyString(Cls_FKey.Int_Key_DataReadPrint, StrLoc_RBName)
                TSMI_ReadDataAndPrint.Text = StrLoc_BName
                Cls_KeyInfo.ReSetKeyPanel(P_KeyInfo)
                ' The stored printer pattern number must be a valid index for Cmb_PrintPattern.
                ' Otherwise the setter throws, the exception is caught, and the New handler below
                ' is skipped.
                Cmb_PrintPattern.SelectedIndex = .Int_PrinterPatternNo
            End With
            ' Calls the New menu handler directly with Nothing for sender and arguments, so that
            ' handler must not use them.
            TSMI_New_Click(Nothing, Nothing)
            BlnCls_Cmb_SettingFile_SelectedIndexChanged = False
        Catch ex As Exception
            BlnCls_Cmb_SettingFile_SelectedIndexChanged = False
        End Try
    End Sub


    '********************************************************************************
    '　機能：１つ左へ
    '　引数：無し 
    '　戻値：
    '********************************************************************************
    Private Sub Btn_DLeft_Click(sender As System.Object, e As System.EventArgs)

        ' Stepping is ignored unless BlnCls_ReadDispOk is set. The Minimum check keeps
        ' NumericUpDown.Value from being set below range, which would throw
        ' ArgumentOutOfRangeException.
        If BlnCls_ReadDispOk Then
            If NUD_ReadData.Value > NUD_ReadData.Minimum Then NUD_ReadData.Value -= 1
        End If
    End Sub


    '********************************************************************************
    '　機能：１つ右へ
    '　引数：無し 
    '　戻値：
    '********************************************************************************
    Private Sub Btn_DRight_Click(sender As System.Object, e As System.EventArgs)

        ' Same as the left button, but stepping up and stopping at Maximum.
        If BlnCls_ReadDispOk Then
            If NUD_ReadData.Value < NUD_ReadData.Maximum Then NUD_ReadData.Value += 1
        End If
    End Sub
#End Region

End Class
