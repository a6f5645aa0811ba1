' Drives a sales-summary main window from startup to shutdown. Load runs a fixed setup chain:
' system and license checks, data file lookup, function-key panel, text scaling and a 500 ms
' timer. It can close the form early, setting BlnCls_Restart and BlnCls_WriteProgramIni_NotSave so
' that FormClosing skips the exit prompt and FormClosed skips saving settings. FormClosing turns a
' close request during a search into a stop request. FormClosed stops the timer, saves the output
' style and Excel ornament choice, and unhooks and disposes the controls, lists and helpers that
' Load and SetControl created.
Option Strict Off
Option Explicit On

Partial Public Class SFrm_UriagesyuukeiMain
  Inherits System.Windows.Forms.Form

#Region "コントロール設定"

#End Region

#Region "ラジオボタン設定"

#End Region


#Region "Fキー設定"

#End Region

#Region "検索中フラグ"

#End Region

#Region "検索中停止フラグ"

#End Region

#Region "再起動フラグ(管理台帳が実行された) Add 2014/12/01 Ver6.0.3.0"

#End Region

#Region "Write_Program_Iniの保存関連フラグ"

#End Region

#Region "得意先設定読込み状態(グループ設定)"

#End Region

#Region "グループリスト設定"

#End Region

#Region "貸出使用可能フラグ "
#End Region

#Region "Timer"
#End Region


#Region "フォームロード"
  ''' <summary>
  ''' フォームロード処理
  ''' </summary>
  ''' <param name="sender">当該オブジェクト</param>
  ''' <param name="e">イベント情報</param>
  ''' <remarks>
  ''' <para>作成情報：2009/10/22</para>
  ''' </remarks>
  Private Sub SFrm_Main_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    Dim UseClassList() As Type
    Dim IntLoopCnt As Integer
    Try
      ' Paired with ResumeLayout in the Finally block, which also runs on the early Exit Sub paths
      ' below.
      Me.SuspendLayout()

      'スタートリセット設定
      Call SetStartResetFlag()
      Call SetSystemLProgramName(CstClsStr_SystemName)
      Call System_Initialize(CstClsStr_SystemName, True)
      ' Cleared here so only the early-exit branches below can set it; FormClosing reads it to
      ' decide whether to ask for confirmation.
      BlnCls_Restart = False

      'システム＆プログラムコントロール設定
      Call Init_PGControl(Me)

      'コマンドライン設定
      StrPub_PgCommandLineValue = System.Environment.GetCommandLineArgs
      ' GetCommandLineArgs puts the executable path at index 0, so the count is at least 1 and
      ' user arguments start at index 1.
      IntPub_PgCommandLineValueCount = StrPub_PgCommandLineValue.GetUpperBound(0) + 1

      IntPub_PgLoaderCheckValue_Minus1 = -1
      IntPub_PgLoaderSetNoValue_01 = 1
      IntPub_PgLoaderSetNoValue_02 = 2
      IntPub_PgLoaderSetNoValue_03 = 3
      IntPub_PgLoaderSetNoValue_04 = 5

      'PG起動許可の取得(最新のセキュリティ対応)
      If Fnc_IsRunDebug() Then
        End
      End If

      'スプラッシュ画像の表示設定(ON/OFF) Add Ver1.0.2.0
      SplashScreen1.SetInitMessage("IMAGE OFF")

      SplashScreen1.SetInitMessage("プログラムの初期データを読み込み中。")

      'キーセット
      Call Fnc_RegInputShow(Now, IntPub_ProgramSerialNo, IntPub_ProgramSerialNoDummy, False, False)

      'プログラムの初期設定
      Call Pg_Initialize(Me, Cls_Main_Init.NSD_Program_Style.PG_DataOut)

      '共通プロパティ設定
      Call SetDefaultPgInfo(ClsPub_PgInfo)

      '指定データフォルダが設定されていない場合は、ソフトのアップデートを行う(アップデート後、データも移行される場合もある)
      If IsSetOkMainDataFolder(ClsPub_PgInfo, False, NSDPGName.NSD_ANY_CLIENT.NSD_OK_CLIENT_STYLE.STYLE_NoCheck) = False Then
        ' When no main data folder is set, the management program is run and this form closes
        ' without the exit prompt or the settings write.
        Call RunKanriPg()
        BlnCls_Restart = True

        'プログラム終了のメッセージを消して起動。
        BlnCls_WriteProgramIni_NotSave = True

        ' Close raises FormClosing and FormClosed synchronously; the two flags set above make both
        ' skip their normal work.
        Me.Close()
        Exit Sub
      End If

      ' Int32_Priority01 values 0 and 1 stop the program with the license message; any other value
      ' carries on with the load.
      Select Case ClsPub_PG_RUN_INFO.Int32_Priority01
        Case 0, 1
          Dim StrMsg As String

          StrMsg = "現在の使用ライセンスでは使えません。"
          StrMsg = StrMsg & vbCrLf
          StrMsg = StrMsg & "使用するには、アップグレード用のライセンスキーをご購入してアップグレードを行ってください。"

          BlnCls_Restart = True

          'プログラム終了のメッセージを消して起動。
          BlnCls_WriteProgramIni_NotSave = True

          'スプラッシュ画像の表示設定(OFF)  Add Ver1.0.2.0
          SplashScreen1.SetInitMessage("VISIBLE OFF")

          ' The splash is hidden before this message box and shown again after it.
          Call NSDMsgBox(StrMsg, MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Nothing)

          'スプラッシュ画像の表示設定(ON)  Add Ver1.0.2.0
          SplashScreen1.SetInitMessage("VISIBLE ON")

          Me.Close()
          Exit Sub

      End Select
      'スプラッシュ画像の表示設定(ON/OFF) Add Ver1.0.2.0
      SplashScreen1.SetInitMessage("IMAGE ON")

      'テーブル情報
      ClsPub_Table = New NSDSystemTable

      'プログラムのデータファイル情報準備
      Using w_MainInit As New Cls_Main_Init
        ' Runs before the GetFileInfo lookups that follow, with the same PG_DataOut style that was
        ' passed to Pg_Initialize.
        Call w_MainInit.InitDataFileInfo(ClsPub_PgInfo.Str_SystemDataFolder, ClsPub_PgInfo.Str_SystemClientDataFolder, Cls_Main_Init.NSD_Program_Style.PG_DataOut)
      End Using

      '登録ファイル情報取得
      Cls_CustomerFileInfo = ClsPub_DataFile.GetFileInfo(ClsPub_Table.TableName.Tbl_CustomerCommonInfo)
      ' Header and detail tables of the sales slips are looked up here, next to the customer table
      ' above.
      Cls_UriageDenpyouHeaderFileInfo = ClsPub_DataFile.GetFileInfo(ClsPub_Table.TableName.Tbl_UriageDenpyou)
      Cls_UriageDenpyouMeisaiFileInfo = ClsPub_DataFile.GetFileInfo(ClsPub_Table.TableName.Tbl_UriageMeisai)

      '共通データ書き込みPG用設定
      If ClsPub_SystemTableWrite Is Nothing Then
        ClsPub_SystemTableWrite = New NSDSystemTableWrite
        ' Created only when no instance exists yet, so an existing shared writer is kept as it is.
        ClsPub_SystemTableWrite.Init_InputInfo(Nothing, -1, -1)
      End If

      'ヘルプ情報セット
      Call SetHelpList(True)

      '伝票スタイル情報取得
      Call ReadDenpyouStyleInfo(ClsPub_DenpyouStyleInfo)

      'Fキーのセット
      If Cls_KeyInfo Is Nothing Then
        ' Created only once; FormClosed disposes it and sets it back to Nothing.
        Cls_KeyInfo = New NSDClass.NSD_ControlFKeyInfo
      End If
      With Cls_KeyInfo
        .ParentForm = Me

        '標準サイズセット
        .StdHeight = 35

        'キーパネルのセット
        .KeyPanel = Me.P_KeyInfo

        '各キー名称の変更
        Call .SeyKeyInfo(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList, "[ 一覧 ]")
        ' Key captions are set before SetKeyPanel builds the panel, and the disabled keys are
        ' marked only after the panel exists.
        Call .SeyKeyInfo(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_Print, "[ 出力 ]")
        Call .SeyKeyInfo(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_END, "[ 終了 ]")
        'キームーブは文字がないので設定なし

        'キーの初期化
        Call .SetKeyPanel()

        '無効キーのセット
        .Item(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList) = False

        ' The ShowWritePg key is disabled together with the help-list key.
        .Item(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_ShowWritePg) = False   'Add Ver1.0.2.3

      End With

      '貸出が利用できるかチェック
      BlnCls_KashiOk = False
      ' BlnCls_KashiOk becomes True at the first enabled entry whose slip style is D_Kashi; if an
      ' exception is thrown during the scan it is swallowed and the flag stays False.
      With ClsPub_Table.MyCompanyInfo
        Try
          For IntLoopCnt = 0 To (.Cls_MyName.Length - 1)
            ' Item(i) must be True and the name entry must exist; entries that fail either test
            ' are skipped, not treated as errors.
            If .Item(IntLoopCnt) = True AndAlso .Cls_MyName(IntLoopCnt) IsNot Nothing Then
              '伝票種別毎
              Select Case .Cls_MyName(IntLoopCnt).DenpyouLargeStyle
                Case NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Kashi
                  BlnCls_KashiOk = True
                  Exit For
              End Select
            End If
          Next IntLoopCnt

        Catch ex As Exception
          '何もしない
        End Try
      End With

      'ヘルプテキスト取得
      Call SetTextBoxInitInfo()

      ' Reused when it already exists; FormClosed releases it.
      If Cls_Date Is Nothing Then
        Cls_Date = New NSDDate
      End If

      '規定件数ループ
      Call SetControl()

      'ユーザークラス
      ReDim UseClassList(0)
      ' The type list is handed to the state helper through UsePeculiarType before any state is
      ' read.
      UseClassList(0) = GetType(NSDCtrl.WaitAnime)    'アニメーションが入る為、使用不可

      Using CtrlState As New NSDClass.NSD_ControlStateInfo
        CtrlState.UsePeculiarType = UseClassList

        ' The initial state is captured first, then the display-size style is applied, and the
        ' resulting rate is kept in SngPub_DispSizeRate for use elsewhere.
        Call CtrlState.GetInitState(Me)
        Call CtrlState.SetStateStyle(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize)
        SngPub_DispSizeRate = CtrlState.GetStateRate(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize)  'Add Ver1.0.2.1
      End Using

      'ラベルフォントサイズ再取得
      If Cls_HelpLabelList IsNot Nothing Then
        ' Labels are auto-sized again because the scaling above can change their fonts.
        For IntLoopCnt = 0 To Cls_HelpLabelList.Count - 1
          With DirectCast(Cls_HelpLabelList(IntLoopCnt), NSDLabel)
            Call .AutoSizeRefresh()
          End With
        Next IntLoopCnt
      End If

      '標準のフォントにリセット

      'その他の設定
      Call RestTextStdFont()

      '表示位置のセット
      Using w_Form As New NSDClass.NSD_WindowsStartPosition
        ' Positioning runs after scaling, so the form is centered at its final size.
        Call w_Form.SetPosition(Me, NSDClass.NSD_WindowsStartPosition.NSD_FORM_START_POSITION.POSITION_CENTER)
      End Using

      'メニューのチェック設定   'Add 2011/07/08
      Call SetChecked_TSMI_Visible_Info()

      'フォントサイズの変更
      Call ChangeDispFontSize()

      '最終的には必要なキーは表示されているのでサイズ設定はしない
      Call Cls_KeyInfo.ReSetKeyPanel(Me.P_KeyInfo)

      'イベントトリガー生成
      If Cls_ServerTimer Is Nothing Then
        '生成
        Cls_ServerTimer = New Timers.Timer With {.SynchronizingObject = Me}

        ' SynchronizingObject makes Timers.Timer raise Elapsed on the form's thread. It stays
        ' disabled here until something enables it.
        Cls_ServerTimer.Interval = 500    '表示時間

        ' The timer is created and subscribed only once; FormClosed disables it, removes the
        ' handler and disposes it.
        Cls_ServerTimer.Enabled = False

        'タイマイベント設定
        AddHandler Cls_ServerTimer.Elapsed, AddressOf CtrlTimer_Tick

      End If

    Catch ex As Exception
      ' An exception during load is only shown; the form still opens with whatever setup was done
      ' before the failure.
      Call NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)

    Finally
      Me.ResumeLayout()

    End Try
  End Sub
#End Region

#Region "初期処理"

#Region "テキスト情報の初期設定"
  ''' <summary>
  ''' Fills SngCls_FontRate with the width of each text-size step relative to step 0, measured on
  ''' the form's font family for the current display size.
  ''' </summary>
  Private Sub SetTextBoxInitInfo()
    Try
      ' Six slots, indexes 0 to 5, one per value cast to NSD_TEXT_INPUT_TEXT_SIZE in the loop.
      ReDim SngCls_FontRate(5)

      ' The bitmap exists only to get a Graphics for MeasureString; the Graphics is disposed in
      ' the inner Finally before the bitmap's Using block ends.
      Using Cls_Bitmap As New Bitmap(50, 50)
        Dim Cls_Graphics As Graphics = Nothing

        Try
          Cls_Graphics = Graphics.FromImage(Cls_Bitmap)

          Dim IntLoopCnt As Integer
          Dim ClsTextSize As SizeF
          For IntLoopCnt = 0 To SngCls_FontRate.Length - 1
            Using ClsFont As New Font(Me.Font.FontFamily, GetTextFontSize(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize, CType(IntLoopCnt, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE)))
              ' A sample with one Latin and one Japanese character measures width for mixed text.
              ClsTextSize = Cls_Graphics.MeasureString("Aあ", ClsFont)
            End Using
            ' If measuring throws partway, the inner Catch ends the loop and later slots keep 0
            ' while the scaling below still runs.
            SngCls_FontRate(IntLoopCnt) = ClsTextSize.Width
          Next IntLoopCnt
        Catch ex As Exception
        Finally
          If Cls_Graphics IsNot Nothing Then
            Cls_Graphics.Dispose()
            Cls_Graphics = Nothing
          End If
        End Try
      End Using

      Dim IntLoopCnt2 As Integer
      ' The loop runs downward and stops at 1 so slot 0 keeps its raw width as the divisor until
      ' every other slot is scaled; for example widths 20, 25, 30 become 1, 1.25, 1.5.
      For IntLoopCnt2 = SngCls_FontRate.Length - 1 To 1 Step -1
        SngCls_FontRate(IntLoopCnt2) = SngCls_FontRate(IntLoopCnt2) / SngCls_FontRate(0)
      Next IntLoopCnt2
      ' Slot 0 is set to 1 only after the loop, because every other slot divides by its raw value.
      SngCls_FontRate(0) = 1

    Catch ex As Exception
      '処理なし
    End Try
  End Sub
#End Region

#End Region

#Region "プログラム終了処理"

#Region "キー押下処理"
  ''' <summary>
  ''' キー押下処理(終了キー・出力キー)
  ''' </summary>
  ''' <param name="sender">当該オブジェクト</param>
  ''' <param name="e">イベント情報</param>
  Private Sub SFrm_PrnMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    Dim BlnCheck As Boolean
    Try
      ' Case values are run-time key settings; if the END and print keys were set to the same
      ' code, the END branch would win because it is tested first.
      Select Case e.KeyCode
        Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_END
          'ENDキー判定
          BlnCheck = False
          ' BlnCheck is set False just above, so the END key always reaches PgEnd.
          If BlnCheck = False Then
            Call PgEnd()
          End If
        Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_Print
          Call Btn_PrintOut_Click_Sub()
      End Select

    Catch ex As Exception
      '処理なし
    End Try
  End Sub
#End Region


#Region "閉じるボタン押下処理"
  ''' <summary>
  ''' 閉じるボタン押下処理
  ''' </summary>
  ''' <param name="sender">当該オブジェクト</param>
  ''' <param name="e">イベント情報</param>
  ''' <remarks>
  ''' <para>作成情報：2009/05/01</para>
  ''' </remarks>
  Private Sub SFrm_Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Try
      ' While a search runs, a close request only sets the stop flag and cancels; the user must
      ' close again after the search stops.
      If BlnCls_Searching Then
        BlnCls_SearchStopCheck = True
        e.Cancel = True
        Exit Sub
      End If

      ' AndAlso short-circuits, so the Yes/No box appears only when the end message is enabled and
      ' no restart is pending; only a No answer cancels.
      If ClsPub_PgInfo.Cls_SystemInfo.Bln_PgEndMsg _
          AndAlso BlnCls_Restart = False _
          AndAlso NSDMsgBox("プログラムを終了します。" & ControlChars.NewLine & _
                       "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Nothing) = Windows.Forms.DialogResult.No Then
        e.Cancel = True
      End If

    Catch ex As Exception
      '処理なし
    End Try
  End Sub
#End Region

  ''' <summary>PG終了時の処理です。</summary>
#Region "終了時の処理"
  ''' <summary>
  ''' Also runs after the early Close calls in Load, where BlnCls_WriteProgramIni_NotSave skips the
  ''' settings write.
  ''' </summary>
  Private Sub SFrm_Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    Dim IntLoopCnt As Integer

    Try

      'タイマ停止
      If Cls_ServerTimer IsNot Nothing Then
        ' Disabled before the handler is removed and the timer disposed, so no further Elapsed
        ' call arrives during teardown.
        Cls_ServerTimer.Enabled = False
        '終了処理
        RemoveHandler Cls_ServerTimer.Elapsed, AddressOf CtrlTimer_Tick
        'タイマ解放
        Cls_ServerTimer.Dispose()
        Cls_ServerTimer = Nothing
      End If

      '共通日付クラス解放
      Cls_Date = Nothing

      'グループリスト破棄
      Call Dispose_GroupList()

      'Fキーの破棄
      If Cls_KeyInfo IsNot Nothing Then
        Cls_KeyInfo.Dispose()
        Cls_KeyInfo = Nothing
      End If

      'ヘルプ破棄
      Call SetHelpList(False)

      If BlnCls_WriteProgramIni_NotSave = False Then

        ' The ini is read again just before saving, so the values written are those on disk plus
        ' the two form choices set below.
        Call ReadProgramIni(StrPub_ProgramIniFileName, StrPub_SystemIniFileName, ClsPub_PgInfo)  'Add Ver1.0.2.3

        ' The combo's SelectedIndex is stored directly as the out-style enum value, so the item
        ' order must match that enum.
        ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_UriagesyuukeiOutStyle = CType(Cmb_OutStyle.SelectedIndex, ClsSystemMain.NSD_PG_OutStyle)  'Add Ver1.0.2.1
        ' If neither ornament radio button is checked, the ornament value read from the ini is
        ' saved unchanged.
        If RB_Ornament01.Checked = True Then
          ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_UriagesyuukeiOutExcel_Ornament = ClsSystemMain.NSD_EXCEL_ORNAMENT_STYLE.Style_Nothing
        ElseIf RB_Ornament02.Checked = True Then
          ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_UriagesyuukeiOutExcel_Ornament = ClsSystemMain.NSD_EXCEL_ORNAMENT_STYLE.Style_Print
        End If
        Call WriteProgramIni(ClsPub_PgInfo, StrPub_ProgramIniFileName, StrPub_SystemIniFileName, True)
      End If

      'テキストボックス解放
      If Cls_TextBox IsNot Nothing Then
        ' Each non-null text box has its focus, key and help-button handlers removed before
        ' Dispose, then its slot is cleared.
        For IntLoopCnt = 0 To Cls_TextBox.Length - 1
          If Cls_TextBox(IntLoopCnt) IsNot Nothing Then
            RemoveHandler Cls_TextBox(IntLoopCnt).Event_TextGotFocus, AddressOf TextBox_GotFocus
            RemoveHandler Cls_TextBox(IntLoopCnt).Event_TextKeyDown, AddressOf TextKeyDown
            RemoveHandler Cls_TextBox(IntLoopCnt).Event_TextLostFocus, AddressOf TextBox_LostFocus
            If Cls_TextBox(IntLoopCnt).SetButton IsNot Nothing Then
              RemoveHandler Cls_TextBox(IntLoopCnt).SetButton.Click, AddressOf Btn_HelpList_Click 'ヘルプ内容入力用ボタンクリック用
            End If
            Cls_TextBox(IntLoopCnt).Dispose()
            Cls_TextBox(IntLoopCnt) = Nothing
          End If
        Next IntLoopCnt
        Cls_TextBox = Nothing
      End If

      'ラジオボタン解放
      If Cls_RadioButton IsNot Nothing Then
        ' Every radio button in the array is disposed and its slot cleared before the array is
        ' released.
        For IntLoopCnt = 0 To Cls_RadioButton.Length - 1
          Cls_RadioButton(IntLoopCnt).Dispose()
          Cls_RadioButton(IntLoopCnt) = Nothing
        Next IntLoopCnt
        Cls_RadioButton = Nothing
      End If

      'ヘルプラベルリスト破棄
      If Cls_HelpLabelList IsNot Nothing Then
        ' Labels are disposed one by one, then the list is cleared and released.
        For IntLoopCnt = 0 To Cls_HelpLabelList.Count - 1
          With DirectCast(Cls_HelpLabelList(IntLoopCnt), NSDLabel)
            .Dispose()
          End With
        Next IntLoopCnt
        Cls_HelpLabelList.Clear()
        Cls_HelpLabelList = Nothing
      End If

      If Cls_CustomerGroupList IsNot Nothing Then
        ' The result handler is removed before Dispose so the released list is no longer tied to
        ' this form.
        RemoveHandler Cls_CustomerGroupList.CustomerGroupListResult, AddressOf Event_CustomerGroupListResult
        Cls_CustomerGroupList.Dispose()
        Cls_CustomerGroupList = Nothing
      End If

      'その他の終了処理
      Call Pg_End_Dispose()

    Catch ex As Exception
      'この領域に来ることはあまりないが・・・
    End Try
  End Sub
#End Region

#Region "SubForm破棄"
  ''' <summary>
  ''' SubFormを破棄する
  ''' </summary>
  ''' <param name="ClsRef_TextBox">呼出元コントロール</param>
  ''' <remarks>
  ''' <para>作成情報：2009/05/01</para>
  ''' </remarks>
  Private Sub Dispose_SubForm(ByRef ClsRef_TextBox As NSDTextBox)
    Try
      With ClsRef_TextBox
        'GUI設定

        If .SetDialogForm IsNot Nothing Then
          ' Tag is expected to hold the month calendar shown in the dialog; it is disposed and Tag
          ' cleared before the dialog form itself is disposed.
          If .SetDialogForm.Tag IsNot Nothing Then
            Dim w_Control As NSDCtrl.NSDCalendar.NSDMonthCalendar

            w_Control = DirectCast(.SetDialogForm.Tag, NSDCtrl.NSDCalendar.NSDMonthCalendar)
            w_Control.Dispose()
            w_Control = Nothing

            .SetDialogForm.Tag = Nothing
          End If

          .SetDialogForm.Dispose()
          ' Clearing SetDialogForm on the text box makes a later call see no dialog and do
          ' nothing.
          .SetDialogForm = Nothing
        End If

      End With
    Catch ex As Exception
      '処理なし

    End Try
  End Sub
#End Region

#Region "グループリスト破棄"
  Private Sub Dispose_GroupList(Optional ByVal IntVal_ClearNo As Integer = 0)
    Dim IntLoopCnt As Integer
    Try
      ' 0 clears both lists, 1 only Cls_GroupList, 2 only Cls_GroupTotalList; any other value
      ' clears nothing.
      Select Case IntVal_ClearNo
        Case 0, 1
          If Cls_GroupList IsNot Nothing Then
            For IntLoopCnt = 0 To Cls_GroupList.Count - 1
              If Cls_GroupList(IntLoopCnt) IsNot Nothing Then
                Cls_GroupList(IntLoopCnt).Clear()
                ' Each inner list is cleared and its slot set to Nothing before the outer
                ' reference is released.
                Cls_GroupList(IntLoopCnt) = Nothing
              End If
            Next IntLoopCnt
            Cls_GroupList = Nothing
          End If
      End Select

      Select Case IntVal_ClearNo
        Case 0, 2
          If Cls_GroupTotalList IsNot Nothing Then
            For IntLoopCnt = 0 To Cls_GroupTotalList.Count - 1
              If Cls_GroupTotalList(IntLoopCnt) IsNot Nothing Then
                Cls_GroupTotalList(IntLoopCnt).Clear()
                Cls_GroupTotalList(IntLoopCnt) = Nothing
              End If
            Next IntLoopCnt
            Cls_GroupTotalList = Nothing
          End If
      End Select
    Catch ex As Exception
      '処理なし

    End Try
  End Sub
#End Region

#End Region

#Region "ウィンドウ移動処理時"
  ''' <param name="sender">当該オブジェクト</param>
  ''' <param name="e">イベント情報</param>
  ''' <remarks>
  ''' <para>作成情報：2009/11/26</para>
  ''' </remarks>
  Private Sub SFrm_Main_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
    Try
      ' Refresh repaints at once, so the Paint handler redraws the menu underline after the window
      ' moves.
      Me.Refresh()

    Catch ex As Exception
      '処理なし

    End Try
  End Sub
#End Region

#Region "リサイズ終了時の処理"
  ''' <param name="sender">当該オブジェクト</param>
  ''' <param name="e">イベント情報</param>
  ''' <remarks>
  ''' <para>作成情報：2009/10/02</para>
  ''' </remarks>
  Private Sub SFrm_Main_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
    Try
      Me.Refresh()

    Catch ex As Exception
      '処理なし

    End Try
  End Sub
#End Region

#Region "枠作成"

#Region "描画時処理"
  ''' <summary>
  ''' 描画時処理
  ''' </summary>
  ''' <param name="sender">当該オブジェクト</param>
  ''' <param name="e">描画情報</param>
  ''' <remarks>
  ''' <para>更新情報：2009/08/17 'MenuStrip1のPaintイベントは発生しないので処理移行。</para>
  ''' </remarks>
  Private Sub SFrm_Main_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    Try
      ' Reached after the Refresh calls from Move and ResizeEnd as well as normal repaints.
      Call PaintMenuUnderLine(MenuStrip1, e)

    Catch ex As Exception
      '処理なし

    End Try
  End Sub
#End Region

#End Region

  '''--------------------------------------------------------------------------------
  '''<summary>
  '''テキストのフォントを標準にリセットする
  '''</summary>
  '''--------------------------------------------------------------------------------
  Private Sub RestTextStdFont()
    Dim IntLoopCnt As Integer
    Try
      ' Runs at load after SetControl; if Cls_TextBox is Nothing, the Length access throws and the
      ' Catch leaves every font unchanged.
      For IntLoopCnt = 0 To Cls_TextBox.Length - 1
        Cls_TextBox(IntLoopCnt).ResetStdFont()
      Next IntLoopCnt

    Catch ex As Exception
      '処理なし

    End Try
  End Sub

End Class
