' Holds the working state of a Windows Forms form as private fields: flags, counters, record IDs,
' print page numbers and window position and size, all with fixed starting values. The constructor
' builds the form's controls, and Dispose releases the designer's component container before
' handing off to the base form's cleanup.
Option Explicit On

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '現在の設定内容格納用
    Private CstIntCls_ConditionsCheck As Integer = 1
    Private CstIntCls_ConditionsNotRun As Integer = 2

#Region "変数定義"

    Private CstStrCls_Goods_ReadNo As String = "Str_Goods_ReadNo"

    Private BlnCls_Start As Boolean = False

    Private BlnCls_ReadDispData As Boolean = False

    Private BlnCls_NewClick As Boolean = False

    Private BlnCls_NewMessageSkip As Boolean = False

    Private BlnCls_NotClearDispDataNo As Boolean = False

    '伝票最新計上方式
    Private IntCls_DenpyouSaikenStyle As NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

    '伝票種別番号
    Private IntCls_DenpyouKind As NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO = NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Unknown

    '伝票種別設定情報

    '入力共通クラス

    '印刷用ページ番号
    Private IntCls_PrintPageNo As Integer = 0
    Private IntCls_PrintEndPageNo As Integer = 0

    '表示グループボックス


    '設定項目用
    ''設定ファイル情報
    Private Cls_NowSettingInfo As New NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo


    '設定ファイルコンボボックス選択時のチェック用(SetComboBoxList用)
    Private BlnCls_Cmb_SettingFile_SelectedIndexChanged As Boolean = False


    '日付設定
    ''日付リスト


    '特殊キー設定用
    ''キー情報

    'эRXgAC[W(h)

    '{藬


    '**********ǂݏoGb^**********
    ''ǂݍŐVf[^ID
    Private IntCls64_ReadDataID As Int64 = 0
    ''ǂݍŐVf[^ID(׍)
    ''`FbN(EJEgύX)
    ''`FbN(׉EJEgύX)


    ''Ǝtizbv
    ''Ǝtizׁj

    ''̓G[G[
    Private Int32Cls_ChangeCount As Integer = 0

    ''ċN
    Private BlnCls_Restart As Boolean = False


    '**********CtJ*********
    Private BlnCls_SetCustomerHelpList As Boolean = False
    'w


    ''ʃt[
    ''ʃt[yświݒl Changeݏ
    Private BlnCls_NUD_DispData_ValueChanged_Flag As Boolean = False
    ''' <summary>
    ''' Starts at -1 rather than 0, so it differs from any zero or positive read number it may later
    ''' be compared with.
    ''' </summary>
    Private IntCls_BeforeNUDReadDataNo As Integer = -1


    ''IMEferoڂ̃p[


    '㔻ʗp
    Private BlnCls_CheckRun_ClearData As Boolean = False
    Private BlnCls_Skip_CheckNewDataUseReadData As Boolean = False


    '전표No.用
    Private IntCls_TextIndex_NoInput As Integer = 0




    ''' <summary>
    ''' The text index values 0 and 1 are kept distinct so each input field has its own index.
    ''' </summary>
    Private IntCls_TextIndex_TCodeInput As Integer = 1


    '最終後に背景色を元に戻す 担当者コード変更時に適用


    '계Vl ԎpZ[(ʗpj


    Private BlnCls_Skip_TextBox_PreviewKeyDown As Boolean = False

    Private BlnCls_WriteProgramIni_NotSave As Boolean = False
    Private BlnCls_Form1_FormClosing As Boolean = False

    Private Int64Prv_CustomerID As Int64 = 0
    Private IntPrv_CustomerIndexNo As Integer = 0

    Private Int64Prv_GoodsID As Int64 = 0


#Region "ẽׂOr[̌̕"

    ''׉\
    Private IntCls_MaxMeisaiCount As Integer = 0

    ''׏̉\sAiO| 0`L:׍s j

    ''cƏꏊ
    ''Ɣ̌
    ''ȑ
    ''
    ''Ƌ
    ''^Cv
    ''^Cv
    ''X|[c
    '']

    ''ǂݍނlȂ邽Şꗗ̏Ǝsύe[uɏǂݍ

#End Region

    ''͒Ezosbg

    '擾l
    ''擾ǏID
    Private Int64Cls_CustomerReadDataID As Int64 = 0

    'Ă΂t@CIN

    Private BlnCls_EditLock As Boolean = False

    Private BlnCls_ReadEditLock As Boolean = False

    'ǂݍݎp̓l
    Private IntCls_DenpyouExclusiveNo As Integer = 0
    Private BlnCls_NotSetDenpyouExclusiveNo As Boolean = False

    'v

    ''eptH[̃RgۃLXgARo

    ''̓t߰膺ص۰ٕ
    Private Cls_ControlInfo As New NSDClass.NSD_ControlInfo

    ''o[C~

    ''ǂݍ݊mFOK
    Private BlnCls_ReadDispOk As Boolean = False

    ''Ǎ݊
    Private BlnCls_DataRead As Boolean = False

    ''擾ǏݒL^ pȼݽ
    ''OŏǂݍƂɗp
    Private Cls_ReadDataInfo_List As New ArrayList

    ''tO
    Private BlnCls_GetDataFlag As Boolean = False

    'Ȉڂݒԍݒ
    ''܁EƁELĂ̗̂

    'ʖڂݒԍݒ
    ''܁EƁELĂ̗̂


    '钲ݔNݒ
    Private Form_Top As Integer = 0
    ''' <summary>
    ''' The current window top, left, height and width all start at 0.
    ''' </summary>
    Private Form_Left As Integer = 0
    Private Form_Height As Integer = 0
    Private Form_Width As Integer = 0

    ''' <summary>
    ''' These are a second set of top, left, height and width values, kept apart from the current
    ''' ones so a previous size and position can be held alongside them.
    ''' </summary>
    Private Form_Before_Top As Integer = 0
    Private Form_Before_Left As Integer = 0
    Private Form_Before_Height As Integer = 0
    Private Form_Before_Width As Integer = 0

#End Region


    ''' <summary>
    ''' InitializeComponent creates and lays out the designer's controls, so it must run before any
    ''' code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components throws, so the
        ' base form's cleanup is never skipped.
        Try
            ' The component container is disposed only when disposing is True, meaning an explicit
            ' Dispose call rather than finalization, and only when it exists, which it may not if
            ' the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
