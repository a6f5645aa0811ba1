''' <summary>    補完伝票情報設定ダイアログ</summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    '-構造体・列挙体定義-----------------------------------------------------------------------------------------------*

    '-定数定義---------------------------------------------------------------------------------------------------------*

    ''' <summary>行スパンの最大行数</summary>
    Private Const CstInt_MaxRowCount As Integer = 10

    '-変数定義---------------------------------------------------------------------------------------------------------*

    ''' <summary>伝票ヘッダーKind保持用</summary>
    Private IntCls_HeaderKind As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown

    ''' <summary>CSV種類による表示するパネルの格納配列</summary>
    Private Cls_P_Std() As Panel = Nothing

    ''' <summary>伝票データを読み込み時 初回実行Flag</summary>
    Private BlnCls_StartRun As Boolean = False

    ''' <summary>伝票データの読込み設定 初回実行Flag</summary>
    Private BlnCls_Setting_Start As Boolean = False


    ''' <summary>伝票種類毎の読込みデータ定義情報</summary>
    Private Cls_Denpyo_ReadData_Info As CYRIBEX_Denpyo_ReadData_Info = Nothing

    ''' <summary>初期状態の伝票種類毎の読込みデータ定義情報</summary>
    Private Cls_Denpyo_ReadData_InitInfo As CYRIBEX_Denpyo_ReadData_Info = Nothing

    ''' <summary>伝票データクラスの更新内容</summary>
    Private Cls_DDI_ChangeInfo As NSD_DenpyoDataInfo.NSD_DDI_DataChangeInfo = Nothing


    ''' <summary>読込みデータを定義するファイル名</summary>
    Private StrCls_DenpyoReadDataLayoutFileName As String = Nothing

    '■項目定義情報
    ''' <summary>項目定義情報</summary>
    Private Cls_DenpyouData_ItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>項目(ヘッダー＆フッター項目)定義情報</summary>
    Private Cls_DenpyouData_HeaderFooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>項目(ヘッダー項目)定義情報</summary>
    Private Cls_DenpyouData_HeaderItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>項目(明細項目)定義情報</summary>
    Private Cls_DenpyouData_MeisaiItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>項目(フッター項目)定義情報</summary>
    Private Cls_DenpyouData_FooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

    '■選択項目定義情報
    ''' <summary>選択項目定義情報</summary>
    Private Cls_DenpyouData_SelectedItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>選択項目(ヘッダー＆フッター項目)定義情報</summary>
    Private Cls_DenpyouData_SelectedHeaderFooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>選択項目(ヘッダー項目)定義情報</summary>
    Private Cls_DenpyouData_SelectedHeaderItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>選択項目(明細項目)定義情報</summary>
    Private Cls_DenpyouData_SelectedMeisaiItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>選択項目(フッター項目)定義情報</summary>
    Private Cls_DenpyouData_SelectedFooterItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

    ''' <summary>ヘッダー用データ設定規定情報</summary>
    Private Cls_HeaderDataCheckItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>明細用データ設定規定情報</summary>
    Private Cls_MeisaiDataCheckItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
    ''' <summary>フッター用データ設定規定情報</summary>
    Private Cls_FooterDataCheckItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

    ''' <summary>タイトル行表示位置(ヘッダー＆明細同一)</summary>
    Private IntCls_DispTitleRow_HeaderMeisaiEqual As Integer = 0
    ''' <summary>タイトル行表示位置(ヘッダー＆明細)</summary>
    Private IntCls_DispTitleRow_HeaderMeisai As Integer = 0
    ''' <summary>タイトル行表示位置(ヘッダー)</summary>
    Private IntCls_DispTitleRow_Header As Integer = 0
    ''' <summary>タイトル行表示位置(明細)</summary>
    Private IntCls_DispTitleRow_Meisai As Integer = 0
    ''' <summary>タイトル行表示位置(フッター)</summary>
    Private IntCls_DispTitleRow_Footer As Integer = 0
    ''' <summary>タイトル行表示Flag</summary>
    Private BlnCls_DispTitleRowFlag As Boolean = False

    ''' <summary>直前に選択された読込みデータの形式情報</summary>
    Private IntCls_BeforeReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = NSD_DenpyoDataInfo.NSDReadData_Type.None

    ''' <summary>読み込んだ伝票CSVの情報一覧</summary>
    Private Cls_DenpyouDataList As System.Collections.ArrayList = Nothing

    ''' <summary>ヘッダー＆フッター項目一覧タブのページへの参照 退避領域</summary>
    Private Cls_FooterTabPage2 As System.Windows.Forms.TabPage = Nothing
    ''' <summary>ヘッダー＆フッター項目一覧タブのページへの参照 退避領域</summary>
    Private Cls_FooterTabPage3 As System.Windows.Forms.TabPage = Nothing

    ''' <summary>退避領域</summary>
    Private IntCls_SelectedIndex() As Integer = Nothing
    ''' <summary>退避領域</summary>
    Private IntCls_SelectedHeaderFooterIndex() As Integer = Nothing
    ''' <summary>退避領域</summary>
    Private IntCls_SelectedHeaderIndex() As Integer = Nothing
    ''' <summary>退避領域</summary>
    Private IntCls_SelectedMeisaiIndex() As Integer = Nothing
    ''' <summary>退避領域</summary>
    Private IntCls_SelectedFooterIndex() As Integer = Nothing

    ''' <summary>CELL情報を元にしたコンボボックス</summary>
    Private Cls_DataGridViewComboBox As System.Windows.Forms.DataGridViewComboBoxEditingControl = Nothing

    ''' <summary>伝票名称(再読込み時の表示名称)</summary>
    Private StrCls_DenpyouName As String = Nothing

    ''' <summary>変更を加えたセルの共通な形式情報</summary>
    Private Cls_DefaultCellStyle As System.Windows.Forms.DataGridViewCellStyle = Nothing
    ''' <summary>変更を加えたセルの共通な形式情報</summary>
    Private Cls_ChangeFontStyle As System.Windows.Forms.DataGridViewCellStyle = Nothing

    ''' <summary>
    ''' Declared as Long rather than Integer, so a count kept here can run past Integer's upper
    ''' bound of 2,147,483,647 without an overflow exception; like the other instance fields it is
    ''' reset to zero each time a new dialog is constructed, so its value never carries over from an
    ''' earlier instance.
    ''' </summary>
    Private Int64Cls_DummyCount As Long = 0

    '-CLS定義---------------------------------------------------------------------------------------------------------*

    ''' <summary>項目設定データクラスの作業領域</summary>
    Private Cls_DataCheckItem As New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item

    ''' <summary>項目内容定義参照領域</summary>
    Private Cls_AutoCalc_ItemData As System.Data.DataTable = Nothing

    ''' <summary>クリックによるドロップダウンリスト表示中に再度 "クリック"がかかったFlag</summary>
    Private BlnCls_SkipDropDownList As Boolean = False

    '-処理用変数---------------------------------------------------------------------------------------------------------*
    ''' <summary>ヘルプ説明文一覧情報</summary>
    Private Cls_HelpList() As SFrm_HelpList = Nothing

    ''' <summary>ヘルプ表示用ラベルへのポインター一覧</summary>
    Private Cls_HelpLabelList As System.Collections.ArrayList = Nothing

    ''' <summary>入力共通処理へのインスタンス</summary>
    Private Cls_InpuCommon As CYRIBEXInputCommon = Nothing

    ''' <summary>フォント比率情報</summary>
    Private SngCls_FontRate() As Single = Nothing


    ''' <summary>
    ''' Starts as Nothing and receives no control in the shown code, so any code that reads this
    ''' text box must assign it first or test it against Nothing; it is kept beside the customer
    ''' group dialog reference below, and both stay Nothing until something sets them.
    ''' </summary>
    Private Txt_GroupBox As NSDTextBox = Nothing
    '顧客グループ一覧
    ''' <summary>ダイアログコントロールへのインスタンス(顧客グループ選択一覧用)</summary>
    Private Cls_CustomerGroupList As Dialog_GroupInfo = Nothing


    ''' <summary>このダイアログを終了してはいけない場合、クローズ実行を無効にするFlag</summary>
    Private BlnCls_NotClose As Boolean = False

    '-図形---------------------------------------------------------------------------------------------------------*

    ''' <summary>ドロップダウンコントロール等で使用するドロップダウンボタンコントロールへの表示用パターン</summary>
    Private Cls_DropDownComboButtonImage As System.Drawing.Bitmap = Nothing

    '-再度コール時にTRYさせる---------------------------------------------------------------------------------------------------------*
    ''' <summary>リクエストによる再処理を試みる時 TRUE とする</summary>
    Private BlnCls_RetryMe As Boolean = False


    ''' <summary>
    ''' Field initializers above run before this body, so when InitializeComponent executes, every
    ''' array, list and reference field is already Nothing, the flags are False and
    ''' Cls_DataCheckItem already holds a fresh item. InitializeComponent then creates and lays out
    ''' the form's controls. The arrays and definition objects stay Nothing after construction, so
    ''' code that uses them must fill them first, and the first-run flags start False to allow this.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs when disposing the components container
        ' throws; without it the form's window handle and child controls would stay allocated
        ' whenever a contained component fails to clean up.
        Try
            ' disposing is True when Dispose is called directly, as Close does for a modeless form
            ' or as a Using block does, and False when the finalizer calls it. Only in the True
            ' case is it proper to touch other managed objects, because during finalization they
            ' may already have been collected. components stays Nothing when the form holds no
            ' designer-added non-visual components, so the test avoids a NullReferenceException.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container disposes each component registered in it, such as timers
                ' or tooltips added in the designer, in one call; controls on the form are not in
                ' this container and are released by the base call instead.
                components.Dispose()
            End If
        Finally
            ' Passing the same disposing flag lets Form run its own cleanup for the matching case.
            ' With True it disposes its child controls and destroys the window handle; with False
            ' it frees only unmanaged resources. After this call the form must not be shown or
            ' used again.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
