' Holds the field state of a Windows Forms form written as a partial class: controls declared
' Friend WithEvents, plus private working fields for the rest of the class. Many fields come in
' parallel sets that share the same nine names (Hyakaten01, Hyakaten02, Kagu, Kashi, Gyousai,
' TypeC, TypeE, Sports, Turnaround): a group box, a P_End panel, a Cls_InputMeisai array, and a
' customer and a goods NSD_DataFileInfo each. Adding or removing a name means touching every set
' together. The System.Timers.Timer field raises Elapsed on a thread-pool thread unless its
' SynchronizingObject is set, so a handler that touches these controls has to marshal back to the
' UI thread.
Imports NSDCtrl
Imports NSDClass
Imports NSDDataFile
Imports NSDSystemTable
Imports NSDSystemTableWrite
Imports NSDD_Ctrl
Imports NSDC_Customer
Imports NSDG_Goods
Imports NSD_SearchTable
Imports NSDSYSTEM
Imports NSD_ErrorTable
Imports NSD_PG_CtrlInfo
Imports NSD_DenpyoDataInfo
Imports NSD_Printer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are declared WithEvents so that methods with Handles clauses attach to them.
    ''' Assigning a new control to such a field detaches those handlers from the old control and
    ''' attaches them to the new one, with no AddHandler call needed.
    ''' </summary>
    Friend WithEvents Lbl_Turnaround_TeiseiGenkaKin As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_GenkaTanka As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_Kbun As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_Hikiai As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_Suu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_TeiseiSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_Unit As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_Case As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_Size As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_Irisuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_Color As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_SyouhinCode As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_Kikaku As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_HinName As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_GoodsNo As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_GyouNo As System.Windows.Forms.Label
    Friend WithEvents NsdD_Footer_Turnaround1 As NSDD_Ctrl.NSDD_Footer_Turnaround
    Friend WithEvents Lbl_Pattern As System.Windows.Forms.Label
    Friend WithEvents Cmb_PrintPattern As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' There are nine NSDGroupBox fields, one per name, and each pairs with the P_End panel and the
    ''' Cls_InputMeisai array of the same name declared below. P_END_Hyakaten01 differs only in
    ''' letter case, which Visual Basic ignores in identifiers.
    ''' </summary>
    Friend WithEvents GB_Hyakaten01 As NSDCtrl.NSDGroupBox
    Friend WithEvents GB_Hyakaten02 As NSDCtrl.NSDGroupBox
    Friend WithEvents GB_Kagu As NSDCtrl.NSDGroupBox
    Friend WithEvents GB_Kashi As NSDCtrl.NSDGroupBox
    Friend WithEvents GB_Gyousai As NSDCtrl.NSDGroupBox
    Friend WithEvents GB_TypeC As NSDCtrl.NSDGroupBox
    Friend WithEvents GB_TypeE As NSDCtrl.NSDGroupBox
    Friend WithEvents GB_Sports As NSDCtrl.NSDGroupBox
    Friend WithEvents GB_Turnaround As NSDCtrl.NSDGroupBox
    Friend WithEvents GB_Customer As NSDCtrl.NSDGroupBox
    Friend WithEvents Btn_Write_Customer As System.Windows.Forms.Button
    Friend WithEvents Btn_Help_Customer As System.Windows.Forms.Button
    Friend WithEvents Lbl_Customer As System.Windows.Forms.Label
    Friend WithEvents Txt_Customer As System.Windows.Forms.TextBox
    Friend WithEvents Txt_CustomerName As System.Windows.Forms.TextBox
    Friend WithEvents P_END_Hyakaten01 As System.Windows.Forms.Panel
    Friend WithEvents P_End_Hyakaten02 As System.Windows.Forms.Panel
    Friend WithEvents P_End_Kagu As System.Windows.Forms.Panel
    Friend WithEvents P_End_Kashi As System.Windows.Forms.Panel
    Friend WithEvents P_End_Gyousai As System.Windows.Forms.Panel
    Friend WithEvents P_End_TypeC As System.Windows.Forms.Panel
    Friend WithEvents P_End_TypeE As System.Windows.Forms.Panel
    Friend WithEvents P_End_Sports As System.Windows.Forms.Panel
    Friend WithEvents P_End_Turnaround As System.Windows.Forms.Panel
    Friend WithEvents Lbl_Turnaround_Bikou As System.Windows.Forms.Label
    Friend WithEvents P_KeyInfo As System.Windows.Forms.Panel
    Friend WithEvents Lbl_Kashi_BaikaKin As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_BaikaTanka As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_OrosiNewDay As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Kikaku As System.Windows.Forms.Label
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Cmb_SettingFile As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_DispDataCount As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal limited by Minimum and Maximum, so reading it as an integer
    ''' needs an explicit conversion. Those two bounds decide which values the user can pick.
    ''' </summary>
    Friend WithEvents NUD_ReadData As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_DispData As System.Windows.Forms.Label
    Friend WithEvents TSMI_Read_DataLayoutFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Write_DataLayoutFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Lbl_NextNotGetData_Value As System.Windows.Forms.Label
    Friend WithEvents Lbl_NextNotGetData As System.Windows.Forms.Label
    Friend WithEvents GB_FileName As NSDCtrl.NSDGroupBox
    Friend WithEvents Txt_ReadFileName As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_ReadFileName As System.Windows.Forms.Label
    Friend WithEvents TSMI_CommandLineBat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_MoveFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_ReadDataAndPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_ReadData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GB_Msg As NSDCtrl.NSDGroupBox
    Friend WithEvents Lbl_SaikenMsg As System.Windows.Forms.Label
    Friend WithEvents Lbl_GroupName As System.Windows.Forms.Label
    Friend WithEvents Lbl_Group As System.Windows.Forms.Label
    Friend WithEvents KanriPg_TSS As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KanriPG_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_Used_Move As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Btn_DRight As System.Windows.Forms.Button
    Friend WithEvents Btn_DLeft As System.Windows.Forms.Button

    '条件チェック

    '条件未チェック

    '到着伝票テーブル
    Private Cls_HeaderFileInfo As NSD_DataFileInfo

    '到着伝票テーブル
    Private Cls_MeisaiFileInfo As NSD_DataFileInfo

    '到着伝票テーブル
    Private Cls_FileInfo As NSD_DataFileInfo

    '売上伝票大分類種類区分一覧(売上伝票の大分類番号格納)
    Private Cls_LargeDenpyouKind() As ArrayList
    ''' <summary>
    ''' Arrays declared with empty parentheses are Nothing until ReDim or an assignment gives them a
    ''' size. Both Bln_UsedLargeDenpyouKind and Cls_LargeDenpyouKind therefore need sizing before
    ''' any index is read, or a NullReferenceException follows.
    ''' </summary>
    Private Bln_UsedLargeDenpyouKind() As Boolean '表示しているか

    '伝票再見積もりスタイル

    '売買区分

    '現在の伝票種類ボタン情報
    Private Cls_NowDenpyouKind As NSD_DenpyouKindCtrlInfo

    Private Cls_InpuCommon As NSDInputCommon

    '伝票グループボックス一覧
    Private Cls_GB_Denpyou() As NSDGroupBox

    '現在の設定ファイル

    '文字列リスト
    Private Cls_CmbBoxList As ArrayList

    '専用コントローラクラス(キー付)
    Private Cls_KeyInfo As NSD_ControlFKeyInfo

    'ファンクションキー情報
    Private Cls_FKey As ClsSystemMain.NSDPgSystemKeyInfo

    ''' <summary>
    ''' Bitmap implements IDisposable, so the image held here keeps its GDI+ resources until Dispose
    ''' is called on it.
    ''' </summary>
    Private Cls_DropDownComboButtonImage As Bitmap

    '各FontRate
    Private SngCls_FontRate() As Single

    '読み込んでいるデータID
    Private IntCls64_ReadMeisaiDataID() As Long

    '読み込んでいるデータの変更回数
    Private IntCls32_HeaderChangeCount() As Integer
    ''' <summary>
    ''' The change-count arrays and IntCls64_ReadMeisaiDataID also start as Nothing. With Visual
    ''' Basic's default integer overflow checking, incrementing an Integer counter past
    ''' Integer.MaxValue throws OverflowException.
    ''' </summary>
    Private IntCls32_MeisaiChangeCount() As Integer

    ''' <summary>
    ''' String fields start as Nothing. Visual Basic's = operator treats that as equal to an empty
    ''' string, but calling an instance member such as Length on it throws.
    ''' </summary>
    Private StrCls_MyTableName As String

    Private StrCls_MyTableListName As String

    Private IntCls_MainHeaderTableNo As TableNo

    Private IntCls_MainMeisaiTableNo As TableNo

    Private IntCls_MainFooterTableNo As TableNo

    ''' <summary>
    ''' ArrayList stores Object, so anything read from Cls_HelpLabelList or Cls_CmbBoxList has to be
    ''' cast back to its real type, and a wrong cast fails only at run time.
    ''' </summary>
    Private Cls_HelpLabelList As ArrayList

    Private Cls_OtherForm() As NSD_PG_OtherFormInfo

    'サンプルデータを読み込む設定ファイルを使用します
    Private StrCls_IME_KanaFilePath As String

    '認識PG対応

    'コントロールイベントスキップ

    '方向キー修正
    Private Cls_FKeyInfo_CustomerNo As NSDTextBox

    'ファイル名コントローラクラス
    Private Cls_ClsTextBox_ReadFileName As NSDTextBox

    Private Cls_DenpyouNoInfo As NSDSystemTable.NSDDenpyouNo_Info

    '設定ファイルを一覧に保存するフラグ(falseなら保存しない)

    Private ClsPrv_CustomerCommonInfo As NSDSystemTable.NSDTbl_CustomerCommonInfo

    ''' <summary>
    ''' This Integer array stays Nothing until it is sized, just like the other unbounded arrays in
    ''' this class.
    ''' </summary>
    Private IntCls_MaxMeisaiGyouCount() As Integer

    ''' <summary>
    ''' Each name has its own typed row array, so code that reaches a row must first pick the array
    ''' for that name. None of the nine share a base type here, so there is no single loop over all
    ''' of them.
    ''' </summary>
    Private Cls_InputMeisai_Hyakaten01() As NSDD_Meisai_Hyakaten01
    Private Cls_InputMeisai_Hyakaten02() As NSDD_Meisai_Hyakaten02
    Private Cls_InputMeisai_Kagu() As NSDD_Meisai_Kagu
    Private Cls_InputMeisai_Kashi() As NSDD_Meisai_Kashi
    Private Cls_InputMeisai_Gyousai() As NSDD_Meisai_Gyousai
    Private Cls_InputMeisai_TypeC() As NSDD_Meisai_TypeC
    Private Cls_InputMeisai_TypeE() As NSDD_Meisai_TypeE
    Private Cls_InputMeisai_Sports() As NSDD_Meisai_Sport
    Private Cls_InputMeisai_Turnaround() As NSDD_Meisai_Turnaround

    '家具営業所一覧
    Private Cls_KaguEigyousyoList As Dialog_KaguEigyousyoList

    '選択されている家具営業所テーブル情報
    Private Cls_Now_ReadKaguTableData As NSDSystemTable.NSDTbl_CustomerKaguInfo

    ''' <summary>
    ''' The field's type is nested inside Dialog_KaguEigyousyoList, so it can only be used together
    ''' with that dialog class.
    ''' </summary>
    Private Cls_Now_ReadKaguTableInfo As Dialog_KaguEigyousyoList.NSD_Customer_Kagu_EigyousyoInfo

    Private Cls_OtodokesakiCodeTextBox As NSDCtrl.NSDTextBox

    Private Cls_Saiken As NSD_SaikenTable

    '伝票排他番号

    '新規作成後排他番号を代入するかのフラグ(True:排他する False:排他しない)
    Private Cls_CalcInfo As NSDCalcPrintInfo

    ''' <summary>
    ''' Color is a structure, so once this array is sized, every slot holds Color.Empty until it is
    ''' assigned.
    ''' </summary>
    Private Cls_CtrlBackColor() As Color

    '原価なしで新規作成を可能にするか否か

    'サーバーに接続されているか否かのフラグを定期的に更新するタイマー
    Private Cls_ServerTimer As System.Timers.Timer

    'データを読み込んでいるか

    '個数等の何かが変わった時にデータを読み込む

    Private Int_CustomerTableNo() As TableNo

    ''' <summary>
    ''' There are ten customer file-info fields: one Common plus one for each of the nine names used
    ''' by the group boxes. Int_CustomerTableNo is declared beside them as an unsized array.
    ''' </summary>
    Private Cls_Customer_Common_FileInfo As NSD_DataFileInfo
    Private Cls_Customer_Hyakaten_01_FileInfo As NSD_DataFileInfo
    Private Cls_Customer_Hyakaten_02_FileInfo As NSD_DataFileInfo
    Private Cls_Customer_Kagu_FileInfo As NSD_DataFileInfo
    Private Cls_Customer_Kashi_FileInfo As NSD_DataFileInfo
    Private Cls_Customer_Gyousai_FileInfo As NSD_DataFileInfo
    Private Cls_Customer_Type_C_FileInfo As NSD_DataFileInfo
    Private Cls_Customer_Type_E_FileInfo As NSD_DataFileInfo
    Private Cls_Customer_Sports_FileInfo As NSD_DataFileInfo
    Private Cls_Customer_Turnaround_FileInfo As NSD_DataFileInfo

    ''' <summary>
    ''' The goods side repeats the customer side's layout: an unsized TableNo array followed by
    ''' file-info fields.
    ''' </summary>
    Private Int_GoodsTableNo() As TableNo

    ''' <summary>
    ''' These are the Common goods file info plus one per name, in the same order as the customer
    ''' fields. Keeping the two lists in step lets the same name be looked up on both sides.
    ''' </summary>
    Private Cls_Goods_Common_FileInfo As NSD_DataFileInfo
    Private Cls_Goods_Hyakaten_01_FileInfo As NSD_DataFileInfo
    Private Cls_Goods_Hyakaten_02_FileInfo As NSD_DataFileInfo
    Private Cls_Goods_Kagu_FileInfo As NSD_DataFileInfo
    Private Cls_Goods_Kashi_FileInfo As NSD_DataFileInfo
    Private Cls_Goods_Gyousai_FileInfo As NSD_DataFileInfo
    Private Cls_Goods_Type_C_FileInfo As NSD_DataFileInfo
    Private Cls_Goods_Type_E_FileInfo As NSD_DataFileInfo
    Private Cls_Goods_Sports_FileInfo As NSD_DataFileInfo
    Private Cls_Goods_Turnaround_FileInfo As NSD_DataFileInfo

End Class
