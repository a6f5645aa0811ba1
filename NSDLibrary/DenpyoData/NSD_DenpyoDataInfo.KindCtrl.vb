' 伝票種類ごとの画面・読込情報（伝票種コンボの1項目）
Partial Public Class NSD_DenpyoDataInfo

    ''' <summary>
    ''' Holds everything one slip kind needs at run time: its name and kind, its file numbers, the
    ''' read layouts, the slips and file names read so far, and the controls and text-box index maps
    ''' of its screen. Cls_TextBox and Cls_CheckBox come from the base class, and Dispose clears
    ''' them along with the fields declared here.
    ''' </summary>
    Public Class NSD_DenpyouKindCtrlInfo
        Inherits NSD_OneTableCtrlInfo
        Implements IDisposable

        Public Str_Name As String = Nothing
        ''' <summary>
        ''' A new instance starts as D_Unknown, which has no row in the kind table.
        ''' Get_DenpyouHeaderKind therefore gives the header D_Unknown until a kind is set.
        ''' </summary>
        Public Int_Kind As NSD_DENPYOU_KIND = NSD_DENPYOU_KIND.D_Unknown
        Public Int_SaikenStyle As NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage
        Public Int_DenpyouExclusiveNo As Integer = 0
        Public Int_HeaderFileNo As Integer = 0
        Public Int_MeisaiFileNo As Integer = 0
        Public ObjCls_DataClassObject As Object = Nothing
        Public ObjCls_MeisaiDataClassObject As Object = Nothing
        Public Int_MaxMeisaiCount As Integer = 0
        Public Cls_GB As NSDCtrl.NSDGroupBox = Nothing
        '取込レイアウト
        Public Cls_Read_FileInfo As NSD_Denpyo_ReadData_Info = Nothing
        Public Cls_Read_InitFileInfo As NSD_Denpyo_ReadData_Info = Nothing
        Public Str_DenpyoReadDataLayoutFileName As String = Nothing
        Public Str_DenpyoReadStructureInformationFolder As String = Nothing
        '読み込んだ伝票とファイル
        Public Cls_ReadData As New ArrayList
        Public Cls_ReadDataFileName As New ArrayList
        'コントロールの一覧（Cls_TextBox・Cls_CheckBox は NSD_OneTableCtrlInfo）
        Public Cls_TextBoxCustomer As NSDCtrl.NSDTextBox = Nothing
        Public Cls_TextBoxCustomerName As NSDCtrl.NSDTextBox = Nothing
        Public Cls_TextBoxDenpyouSubKind As NSDCtrl.NSDTextBox = Nothing
        Public Cls_CtrlMoveInfo As NSDControlMove.NSD_C_MoveInfo = Nothing
        Public Cls_MeisaiInfo As NSD_DenpyouMeisaiCtrlInfo = Nothing
        Public Cls_HeaderClacInfo() As NSD_DenpyouCalcInfo = Nothing
        Public Cls_CtrlList As ArrayList = Nothing
        Public Cls_TextBoxList As ArrayList = Nothing
        Public Cls_GoodsIDTextBoxList As ArrayList = Nothing
        ''' <summary>
        ''' This index is -1 until set, the same "none" value that the single-index fields below
        ''' use.
        ''' </summary>
        Public IntCls_LastTextIndex As Integer = -1
        'テキストボックス番号の対応（ヘッダー・フッターは項目順、明細は行と項目）
        Public Int_HeaderTextIndexList() As Integer = Nothing
        Public Int_HeaderTextCtrlIndexList() As Integer = Nothing
        Public Int_FooterTextCtrlIndexList() As Integer = Nothing
        Public Int_MeisaiTextIndexList(,) As Integer = Nothing
        '日付・請求・消費税のテキストボックス番号（-1 は無し）
        Public IntCls_SetDay_TextBoxIndex As Integer = -1
        ''' <summary>
        ''' The day-2 and day-3 indexes are arrays that stay Nothing until they are set. The single
        ''' day index above uses -1 for "none" instead.
        ''' </summary>
        Public IntCls_SetDay2_TextBoxIndex() As Integer = Nothing
        Public IntCls_SetDay3_TextBoxIndex() As Integer = Nothing
        Public Bln_DayPcDateTime As Boolean = False
        Public Bln_Day2PcDateTime As Boolean = False
        Public Bln_Day2InitTime As Boolean = False
        Public Bln_Day3InitTime As Boolean = False
        ''' <summary>端数処理（NSDPgSystemInfo_DenpyouStyle.Int_HasuuStyle の値）</summary>
        Public Int_HasuuStyle As Integer = 0
        Public IntCls_JisyaDenpyouNo_TextBoxIndex As Integer = -1
        Public IntCls_SeikyuDayIndex As Integer = -1
        Public IntCls_SeikyuCheckDayIndex As Integer = -1
        Public IntCls_TaxCheckDayIndex As Integer = -1
        Public IntCls_TaxDispIndex As Integer = -1
        Public IntCls_TaxCutDispIndex As Integer = -1
        Public BlnCls_SetTaxDispIndex As Boolean = False
        Public BlnCls_SetTaxCutDispIndex As Boolean = False
        Public IntCls_TaxRituNo() As Integer = Nothing
        Public IntCls_HeaderTaxMoneyIndex1_1 As Integer = -1
        Public IntCls_HeaderTaxMoneyIndex1_2 As Integer = -1
        Public IntCls_HeaderTaxMoneyIndex2_1 As Integer = -1
        Public IntCls_HeaderTaxMoneyIndex2_2 As Integer = -1
        Public IntCls_MeisaiTaxMoneyIndex1_1() As Integer = Nothing
        Public IntCls_MeisaiTaxMoneyIndex1_2() As Integer = Nothing
        Public IntCls_MeisaiTaxMoneyIndex2_1() As Integer = Nothing
        Public IntCls_MeisaiTaxMoneyIndex2_2() As Integer = Nothing
        Public IntCls_Header_TaxGenkaKin1_Index As Integer = -1
        Public IntCls_Header_TaxGenkaKin2_Index As Integer = -1
        Public IntCls_Header_TaxGenkaKin3_Index As Integer = -1
        Public IntCls_Header_TaxBaikaKin1_Index As Integer = -1
        Public IntCls_Header_TaxBaikaKin2_Index As Integer = -1
        Public IntCls_Header_TaxBaikaKin3_Index As Integer = -1

        ''' <summary>伝票種コンボの表示名（DisplayMember）</summary>
        Public ReadOnly Property Name() As String
            Get
                Return Str_Name
            End Get
        End Property

        Public Function Get_DenpyouHeaderKind() As NSD_DENPYOU_HEADER_KIND
            ' Looks the kind up in the shared kind table through GetHeaderKind, so every kind that
            ' shares a header gives the same result.
            Return GetHeaderKind(Int_Kind)
        End Function

        ''' <summary>
        ''' Only control, data-object and list references are touched. The read layouts, the file
        ''' names, the flags and all index fields keep their values.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' References are only dropped here, and no control or group box is disposed. Whatever
            ' form they were added to still holds them.
            Cls_GB = Nothing
            Cls_TextBox = Nothing
            Cls_CheckBox = Nothing
            Cls_TextBoxCustomer = Nothing
            Cls_TextBoxCustomerName = Nothing
            Cls_TextBoxDenpyouSubKind = Nothing
            Cls_CtrlMoveInfo = Nothing
            Cls_MeisaiInfo = Nothing
            Cls_HeaderClacInfo = Nothing
            ObjCls_DataClassObject = Nothing
            ObjCls_MeisaiDataClassObject = Nothing
            ' The read lists are emptied but kept, so later code can still add to them. Calling
            ' Dispose a second time gives the same end state.
            If Cls_ReadData IsNot Nothing Then Cls_ReadData.Clear()
            If Cls_ReadDataFileName IsNot Nothing Then Cls_ReadDataFileName.Clear()
            Cls_CtrlList = Nothing
            Cls_TextBoxList = Nothing
            Cls_GoodsIDTextBoxList = Nothing
        End Sub
    End Class

End Class
