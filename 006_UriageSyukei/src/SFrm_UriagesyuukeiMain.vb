' Holds the shared state of a Windows Forms window that works with several NSD data files, text
' box and radio button arrays, searching, printing, help forms and customer groups. The fields are
' data file handles, focus colours, spacing for laying out search or output rows, flags for
' searching, stopping and printing, and working arrays for billing dates and group totals. Most
' reference fields start as Nothing, and the table number, search index and day size start at -1,
' so other code must assign them before use. Construction only runs InitializeComponent, and
' Dispose releases the components container and then the base form.
Option Explicit On

Imports System
Imports System.Timers

Imports NSDCtrl
Imports NSDConvert
Imports NSDDataFile
Imports NSDClass

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form

    'クラス
    Private Cls_Date As NSDDate = Nothing

    'データファイルクラス
    Private ClsPrv_FileInfo As NSDDataFile.NSD_DataFileInfo = Nothing
    ''' <summary>
    ''' This field and Cls_SearchInfo have the same type but are separate fields, so assigning one
    ''' does not change the other.
    ''' </summary>
    Private ClsPrv_SearchInfo As NSD_SEARCH_DATA_NAME_INFO = Nothing



    ''' <summary>
    ''' This and the two data file handles below start as Nothing and must be assigned before any
    ''' member is called on them.
    ''' </summary>
    Private Cls_CustomerFileInfo As NSDDataFile.NSD_DataFileInfo = Nothing                ' (TO102)

    Private Cls_UriageDenpyouHeaderFileInfo As NSDDataFile.NSD_DataFileInfo = Nothing     '売上伝票ヘッダー 2012.05 (CNT001)
    Private Cls_UriageDenpyouMeisaiFileInfo As NSDDataFile.NSD_DataFileInfo = Nothing     '売上伝票明細 

    'テーブルNo
    Private IntCls_TableNo As Integer = -1

    '伝票再建用スタイル
    Private IntCls_DenpyouSaikenStyle As NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage


    ''' <summary>
    ''' Both arrays start as Nothing and must be dimensioned before indexing.
    ''' </summary>
    Private Cls_TextBox() As NSDTextBox = Nothing             'テキストボックスコントロール配列
    Private SngCls_FontRate() As Single = Nothing             'テキストボックス幅変更時の幅再調整用　2012.06.21

    'ラジオボタンコントロール配列
    Private Cls_RadioButton() As NSDRadioButton

    'Fキー情報
    Private Cls_KeyInfo As NSD_ControlFKeyInfo = Nothing

    '2012.05.18 (Cnt01)
    'テキストボックスGotFocus時のラベルの文字色を指定するプロパティ値
    '指定色：青色
    Private Cls_GotFocus_LabelColor As Color = ColorTranslator.FromOle(RGB(0, 0, 255))
    ''' <summary>
    ''' Labels go back to black on lost focus. RGB(0,0,255) gives &amp;HFF0000, and FromOle reads
    ''' the low byte as red, so the got-focus colour above is pure blue.
    ''' </summary>
    Private Cls_LostFocus_LabelColor As Color = Color.Black

    ''' <summary>
    ''' RGB(255,255,128) yields R=255, G=255, B=128 through FromOle, which is a pale yellow
    ''' background.
    ''' </summary>
    Private Cls_ComboboxGotFocusColor As Color = ColorTranslator.FromOle(RGB(255, 255, 128)) 'コンボボックスのGotFocus時のバックカラー
    ''' <summary>
    ''' SystemColors.Window follows the user's system colour scheme, so it restores the normal combo
    ''' box background rather than a fixed white.
    ''' </summary>
    Private Cls_ComboboxLostFocusColor As Color = SystemColors.Window

    Private Cls_DropDownComboButtonImage As Bitmap = Nothing '2012.07.03

    '表示中検索情報クラス'2013.06.05
    Private Cls_SearchInfo As NSD_SEARCH_DATA_NAME_INFO = Nothing

    '現在表示中の検索情報クラスのindex'2013.06.05
    Private IntCls_SearchInfoNo As Integer = -1

    '検索欄コントロール配置基準位置（上）2013.06.18
    Private IntCls_FirstCtrlTop As Integer = 15

    '検索もしくは出力項目入力テキストボックスの上下間隔　2013.06.17
    Private IntCls_OneTextVerticalSpace As Integer = 5

    '検索もしくは出力項目入力テキストボックスの左右間隔　2013.06.17
    Private IntCls_OneTexthorizontalSpace As Integer = 5

    '検索もしくは出力項目の行高さ
    Private IntCls_SearchItemLineHeight As Integer = 20

    '検索もしくは出力項目中の日テキストボックスの幅　2013.06.08
    Private SngCls_DayWidth As Single = -1

    '検索もしくは出力項目中の日テキストボックスの高さ　2013.06.08
    Private SngCls_DayHeight As Single = -1

    '検索中フラグ 2013.06.10
    Private BlnCls_Searching As Boolean = False

    '検索中断フラグ 2013.06.10
    Private BlnCls_SearchStopCheck As Boolean = False

    '検索中断指示フラグ 2013.06.10
    Private BlnCls_SearchStop As Boolean = False

    '出力項目数上限 2013.06.12
    Private IntCls_OutDataIndexMax As Integer = 5

    '再起動フラグ 2013.07.26
    Private BlnCls_Restart As Boolean = False

    'IniファイルOuputフラグ 2013.07.26
    Private BlnCls_WriteProgramIni_NotSave As Boolean = False

    '印刷可能チェック用フラグ 2013.07.26
    Private BlnCls_PrintCheck As Boolean = True

    '印刷中止フラグ 2013.07.26
    Private BlnCls_PrintStop As Boolean = False

    '2012.10.04 (RP01)
    '取引先グループ一覧表示用ダイアログ
    Private Cls_CustomerGroupList As Dialog_GroupInfo = Nothing

    'GotFocus用ラベルリスト
    Private Cls_HelpLabelList As ArrayList = Nothing

    '選択項目説明用ヘルプフォーム配列 'HP01
    Private Cls_HelpList() As SFrm_HelpList = Nothing

    '選択項目説明用ヘルプフォームに表示する項目テキストボックスインデックス 'HP01
    Private IntCls_HelpTextBoxIndex As NSD_PG_TextBox_Index

    'ヘルプ表示中フラグ 'HP01
    Private BlnCls_HelpShow As Boolean = False

    '締日 'HP02
    Private IntCls_SeikyuSimeDay As Integer = 0

    '請求年月 HP02
    Private StrCls_SeikyuYMD(1) As String

    '請求年月日クラス HP02
    Private DateCls_SeikyuYMD(1) As Date

    ''' <summary>
    ''' Group number 0 and customer ID 0 are the starting values. The customer ID is a Long, not an
    ''' Integer.
    ''' </summary>
    Private IntCls_GetGroupNo As Integer = 0        '処理対象取引先グループNo

    'PG取引先IDをクラスに変更
    Private IntCls_CustomerID As Long = 0        '処理対象取引先ID

    '対象取引先抽出情報配列(Index:取引先ID)
    Private Cls_GroupList() As ArrayList = Nothing

    'グループ集計合計金額用ArrayList配列 2018/05/02
    Private Cls_GroupTotalList() As ArrayList = Nothing

    'デーフォルトのテキストデータ項目位置配列 2018/05/02
    Private IntCls_SetColDataNo() As NSDColumnsNo = Nothing

    '取引先集計スタイル
    Private IntCls_CustomerTotalStyle As NSD_PG_CustomerTotalStyle = NSD_PG_CustomerTotalStyle.Style_Tokuisaki

    Private BlnCls_KashiOk As Boolean = False
    'オンラインチェック用タイマー
    Private Cls_ServerTimer As System.Timers.Timer = Nothing

    'ハンディ送信中プログレス用カウンター
    Private IntCls_ProgressBarCount As Integer = 0

    ''' <summary>
    ''' The only work here is InitializeComponent, which creates the form's designer controls. None
    ''' of the fields above are filled here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the components container
        ' throws.
        Try
            ' disposing is False when the call comes from the finalizer, and then managed objects
            ' such as components must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call runs last so the form's own handle is released after its components.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer


End Class
