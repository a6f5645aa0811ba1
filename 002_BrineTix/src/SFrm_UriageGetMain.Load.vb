Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "起動"

    '****************************************************************************
    '機能：フォームロード（起動時の初期処理）
    '備考：設定・ライセンス・データファイル・伝票種類・画面の順に用意し、最後にコマンドラインを実行する
    '****************************************************************************
    Private Sub SFrm_UriageGetMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The Finally below clears BlnCls_NewMessageSkip and resumes layout whether the steps end
        ' normally, leave early or throw. RunCommandLine sits after the Try block, so it runs only
        ' when the sub reaches the end of the block.
        Try
            ' Paired with ResumeLayout in the Finally, so the many control changes below are laid
            ' out once instead of after each change.
            Me.SuspendLayout()

            'スタートリセット設定
            Call SetStartResetFlag()
            ' The form caption at load time is what both this call and System_Initialize receive
            ' as the program name.
            Call SetSystemLProgramName(Me.Text)
            Call System_Initialize(Me.Text, True)
            ' Cleared here and set True only on the missing-data-folder path below.
            BlnCls_Restart = False

            'システム＆プログラムコントロール設定
            Call Init_PGControl(Me)

            'コマンドライン設定（[0] は exe）
            Mdl_ProgramRegKeyCheck.StrPub_PgCommandLineValue = Environment.GetCommandLineArgs
            ' GetCommandLineArgs puts the exe path at index 0, so the count is one more than the
            ' arguments. For example, "/F:a /D:b" gives a count of 3.
            Mdl_ProgramRegKeyCheck.IntPub_PgCommandLineValueCount = Mdl_ProgramRegKeyCheck.StrPub_PgCommandLineValue.Length

            'PG起動許可の取得
            If Fnc_IsRunDebug() Then
                ' Environment.Exit ends the process at once with code 0. The Finally block of this
                ' Try does not run.
                Environment.Exit(0)
            End If

            ' Shown only when the application's splash screen is a SplashScreen1 (see
            ' SetSplashMessage).
            Call SetSplashMessage("プログラムの初期データを読み込み中。")

            'キーセット（無料版・試用状態で起動する。取込・印刷などは各処理の制限に従う）
            Call Fnc_RegInputShow(Now, IntPub_ProgramSerialNo, IntPub_ProgramSerialNoDummy, False, False)

            'プログラムの初期設定
            Call Pg_Initialize(Me, Cls_Main_Init.NSD_Program_Style.PG_DataOut)
            ' The data-folder check next reads ClsPub_PgInfo, so Pg_Initialize and
            ' SetDefaultPgInfo must run before it.
            Call SetDefaultPgInfo(ClsPub_PgInfo)

            'データフォルダが無ければ管理プログラムで設定してもらう
            If IsSetOkMainDataFolder(ClsPub_PgInfo, False, NSDPGName.NSD_ANY_CLIENT.NSD_OK_CLIENT_STYLE.STYLE_NoCheck) = False Then
                ' With no usable data folder, the management program is started, the form is
                ' marked for restart with the program INI left unsaved, and the form closes.
                Call RunKanriPg()
                BlnCls_Restart = True
                BlnCls_WriteProgramIni_NotSave = True
                Me.Close()
                ' Exit Sub passes through the Finally but leaves before RunCommandLine, so no
                ' command line runs on this path.
                Exit Sub
            End If

            'テーブル情報・データファイル情報
            ClsPub_Table = New NSDSystemTable
            ' The initializer lives only for this one call and is disposed at End Using. It fills
            ' file info for the data and client folders that were checked above.
            Using w_MainInit As New Cls_Main_Init
                Call w_MainInit.InitDataFileInfo(ClsPub_PgInfo.Str_SystemDataFolder, ClsPub_PgInfo.Str_SystemClientDataFolder, Cls_Main_Init.NSD_Program_Style.PG_DataOut)
            End Using
            ' An instance that already exists is kept as it is; one is created and given its input
            ' info only when none is set yet.
            If ClsPub_SystemTableWrite Is Nothing Then
                ClsPub_SystemTableWrite = New NSDSystemTableWrite
                ClsPub_SystemTableWrite.Init_InputInfo(Nothing, -1, -1)
            End If

            '売上伝票・得意先・商品のファイル
            Cls_HeaderFileInfo = ClsPub_DataFile.GetFileInfo(NSDSystemTable.TableNo.Tbl_UriageDenpyou)
            Cls_MeisaiFileInfo = ClsPub_DataFile.GetFileInfo(NSDSystemTable.TableNo.Tbl_UriageMeisai)
            Call SetCustomerTableNo()
            Call SetGoodsTableNo()
            ' SetMasterFileInfo reads Int_CustomerTableNo and Int_GoodsTableNo, so it must follow
            ' the two calls before it.
            Call SetMasterFileInfo()

            '使う伝票（大分類ごとの自社伝票）と明細行数
            Call SetLargeDenpyouKind()

            'ファンクションキー
            Call SetKeyInfo()

            '伝票番号・債権・入力共通・コンボ一覧
            Cls_DenpyouNoInfo = New NSDSystemTable.NSDDenpyouNo_Info
            Cls_Saiken = New NSD_SaikenTable
            Cls_InpuCommon = New NSDInputCommon
            Cls_CmbBoxList = New ArrayList

            'テキストボックスの文字の大きさ
            Call SetTextBoxInitInfo()

            '伝票種類コンボと各伝票の画面
            '台帳の登録画面（家具の営業所一覧は伝票の画面が使う）
            Call SetOtherFormInfo(True)

            ' Called once per load. A second call would attach every handler again, so each click
            ' would run its handler twice.
            Call JoinControlEvents()
            ' The combo must be filled before Init_DenpyouReadDataInfo, which walks
            ' Cmb_DenpyouKind.Items, and that must follow Init_Control, as its own header says.
            Call Init_DenpyouComboBox()
            Call Init_Control()
            Call Init_DenpyouReadDataInfo()

            'フォームの位置・大きさ
            Call ReadMyInfoData()

            'メニューのチェック・文字の大きさ・キー
            Call SetChecked_TSMI_Visible_Info()
            Call ChangeDispFontSize()
            ' The key panel is rebuilt after the font size changes, from the keys that SetKeyInfo
            ' registered.
            Call Cls_KeyInfo.ReSetKeyPanel(Me.P_KeyInfo)

            'イベントトリガー生成
            If Cls_ServerTimer Is Nothing Then
                ' The timer is created only once and starts disabled. Its Interval is in
                ' milliseconds, and with no SynchronizingObject set, Elapsed is raised on a
                ' thread-pool thread.
                Cls_ServerTimer = New Timers.Timer
                Cls_ServerTimer.Interval = 500
                Cls_ServerTimer.Enabled = False
                AddHandler Cls_ServerTimer.Elapsed, AddressOf CtrlTimer_Tick
            End If

            '最初の伝票種類と設定（起動中の新規は確認しない）
            BlnCls_NewMessageSkip = True
            ' With an empty combo nothing is selected, so no slip group box is shown.
            If Cmb_DenpyouKind.Items.Count > 0 Then Cmb_DenpyouKind.SelectedIndex = 0

            '設定一覧（選んだ設定で画面が新規になる）
            Call New NSD_DenpyoDataInfo().ReadInfo_DenpyouSettingFileList(Mdl_SystemMain.StrPub_DenpyouReadDataSettingPath, Mdl_SystemMain.ClsPub_DenpyouSettingFileList)
            Call Set_SettingFileList()

        Catch ex As Exception
        Finally
            ' Reset even after an error, so that later changes of slip kind ask before clearing.
            BlnCls_NewMessageSkip = False
            Me.ResumeLayout()
        End Try

        '起動時のコマンドライン（/F: /D: [/P:]）
        Call RunCommandLine()
    End Sub

    ''' <summary>The splash screen (006's SplashScreen1) shows the start-up step, when the program shows one.</summary>
    Private Sub SetSplashMessage(ByVal StrVal_Msg As String)
        ' TryCast gives Nothing when there is no splash screen or it has another type; the message
        ' is then dropped.
        Dim ClsSplash As UriageSyukei.SplashScreen1 = TryCast(My.Application.SplashScreen, UriageSyukei.SplashScreen1)
        If ClsSplash IsNot Nothing Then ClsSplash.SetInitMessage(StrVal_Msg)
    End Sub

    '****************************************************************************
    '機能：得意先・商品の各ファイル情報（共通と伝票種類ごと）
    '****************************************************************************
    Private Sub SetMasterFileInfo()
        ' Index 0 holds the common table and indexes 1 to 9 hold the per-kind tables, in the order
        ' of the fields. Both number arrays therefore need at least 10 entries.
        With ClsPub_DataFile
            Cls_Customer_Common_FileInfo = .GetFileInfo(Int_CustomerTableNo(0))
            Cls_Customer_Hyakaten_01_FileInfo = .GetFileInfo(Int_CustomerTableNo(1))
            Cls_Customer_Hyakaten_02_FileInfo = .GetFileInfo(Int_CustomerTableNo(2))
            Cls_Customer_Kagu_FileInfo = .GetFileInfo(Int_CustomerTableNo(3))
            Cls_Customer_Kashi_FileInfo = .GetFileInfo(Int_CustomerTableNo(4))
            Cls_Customer_Gyousai_FileInfo = .GetFileInfo(Int_CustomerTableNo(5))
            Cls_Customer_Type_C_FileInfo = .GetFileInfo(Int_CustomerTableNo(6))
            Cls_Customer_Type_E_FileInfo = .GetFileInfo(Int_CustomerTableNo(7))
            Cls_Customer_Sports_FileInfo = .GetFileInfo(Int_CustomerTableNo(8))
            Cls_Customer_Turnaround_FileInfo = .GetFileInfo(Int_CustomerTableNo(9))
            Cls_Goods_Common_FileInfo = .GetFileInfo(Int_GoodsTableNo(0))
            Cls_Goods_Hyakaten_01_FileInfo = .GetFileInfo(Int_GoodsTableNo(1))
            Cls_Goods_Hyakaten_02_FileInfo = .GetFileInfo(Int_GoodsTableNo(2))
            Cls_Goods_Kagu_FileInfo = .GetFileInfo(Int_GoodsTableNo(3))
            Cls_Goods_Kashi_FileInfo = .GetFileInfo(Int_GoodsTableNo(4))
            Cls_Goods_Gyousai_FileInfo = .GetFileInfo(Int_GoodsTableNo(5))
            Cls_Goods_Type_C_FileInfo = .GetFileInfo(Int_GoodsTableNo(6))
            Cls_Goods_Type_E_FileInfo = .GetFileInfo(Int_GoodsTableNo(7))
            Cls_Goods_Sports_FileInfo = .GetFileInfo(Int_GoodsTableNo(8))
            Cls_Goods_Turnaround_FileInfo = .GetFileInfo(Int_GoodsTableNo(9))
        End With
    End Sub

    '****************************************************************************
    '機能：自社の伝票を大分類ごとにまとめ（Cls_LargeDenpyouKind）、使う大分類（Bln_UsedLargeDenpyouKind）と
    '      伝票ヘッダー区分ごとの明細行数（IntCls_MaxMeisaiGyouCount）を決める
    '****************************************************************************
    Private Sub SetLargeDenpyouKind()
        With ClsPub_Table.MyCompanyInfo
            ' One flag per large kind. The list array gets the same length, so index k of both
            ' refers to the same large kind.
            Bln_UsedLargeDenpyouKind = .LargeDenpyouUsed
            ReDim Cls_LargeDenpyouKind(Bln_UsedLargeDenpyouKind.Length - 1)
            For IntLoop As Integer = 0 To Cls_LargeDenpyouKind.Length - 1
                Cls_LargeDenpyouKind(IntLoop) = New ArrayList
            Next
            For Each ClsName As NSDSystemTable.NSDMyCompany_Info.NSDMyInfo_MyName In .Cls_MyName
                ' Only names in use with a style from 1 to Length-1 are grouped. For example, with
                ' 5 lists, style 3 goes to list 3, while style 0 or 5 is skipped and list 0 stays
                ' empty.
                If ClsName.Bln_Use AndAlso ClsName.DenpyouLargeStyle > 0 AndAlso ClsName.DenpyouLargeStyle < Cls_LargeDenpyouKind.Length Then
                    Cls_LargeDenpyouKind(ClsName.DenpyouLargeStyle).Add(ClsName)
                End If
            Next
        End With

        ' The upper bound is D_Turnaround, so there is one slot per header kind. The loop starts
        ' at 1, which leaves slot 0 at 0.
        ReDim IntCls_MaxMeisaiGyouCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Turnaround)
        For IntLoop As Integer = 1 To IntCls_MaxMeisaiGyouCount.Length - 1
            IntCls_MaxMeisaiGyouCount(IntLoop) = ClsPub_SystemTableWrite.GetMaxMeisaiCount(IntLoop, 0)
        Next
    End Sub

    '****************************************************************************
    '機能：ファンクションキーのパネル（P_KeyInfo）
    '****************************************************************************
    Private Sub SetKeyInfo()
        ' The key numbers come from the system info. The same numbers index Cls_KeyInfo.Item
        ' below.
        Cls_FKey = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo
        ' An existing panel object is reused, so its keys are set again over the old ones.
        If Cls_KeyInfo Is Nothing Then
            Cls_KeyInfo = New NSDClass.NSD_ControlFKeyInfo
        End If
        With Cls_KeyInfo
            .ParentForm = Me
            .StdHeight = 35
            .KeyPanel = Me.P_KeyInfo
            Call .SeyKeyInfo(Cls_FKey.Int_Key_HELPList, "一覧")
            Call .SeyKeyInfo(Cls_FKey.Int_Key_DataRead, "データ読込")
            Call .SeyKeyInfo(Cls_FKey.Int_Key_NextData, "次の未取込")
            Call .SeyKeyInfo(Cls_FKey.Int_Key_DataReadPrint, "読込印刷")
            Call .SeyKeyInfo(Cls_FKey.Int_Key_NEWData, "新規")
            Call .SeyKeyInfo(Cls_FKey.Int_Key_Print, "印刷")
            Call .SeyKeyInfo(Cls_FKey.Int_Key_Write, "書込")
            Call .SeyKeyInfo(Cls_FKey.Int_Key_END, "終了")
            ' Builds the panel from all the keys set above, so it must run after the last
            ' SeyKeyInfo and before the keys are disabled.
            Call .SetKeyPanel()
            '一覧は得意先・商品の入力中だけ、次の未取込は読込伝票があるときだけ
            .Item(Cls_FKey.Int_Key_HELPList) = False
            .Item(Cls_FKey.Int_Key_NextData) = False
        End With
    End Sub

    '****************************************************************************
    '機能：Handles の無いメニュー・ボタン・設定コンボのイベントをつなぐ
    '****************************************************************************
    Private Sub JoinControlEvents()
        AddHandler TSMI_ReadData.Click, AddressOf TSMI_ReadData_Click
        AddHandler TSMI_ReadDataAndPrint.Click, AddressOf TSMI_ReadDataAndPrint_Click
        AddHandler TSMI_Read_DataLayoutFile.Click, AddressOf TSMI_Read_DataLayoutFile_Click
        AddHandler TSMI_Write_DataLayoutFile.Click, AddressOf TSMI_Write_DataLayoutFile_Click
        AddHandler TSMI_MoveFile.Click, AddressOf TSMI_MoveFile_Click
        AddHandler TSMI_CommandLineBat.Click, AddressOf TSMI_CommandLineBat_Click
        AddHandler TSMI_Used_Move.Click, AddressOf TSMI_Used_Move_Click
        AddHandler KanriPG_TSMI.Click, AddressOf KanriPG_TSMI_Click
        AddHandler Cmb_SettingFile.GotFocus, AddressOf Cmb_SettingFile_GotFocus
        AddHandler Cmb_SettingFile.SelectedIndexChanged, AddressOf Cmb_SettingFile_SelectedIndexChanged
        AddHandler NUD_ReadData.ValueChanged, AddressOf NUD_ReadData_ValueChanged
        AddHandler Btn_DLeft.Click, AddressOf Btn_DLeft_Click
        AddHandler Btn_DRight.Click, AddressOf Btn_DRight_Click
    End Sub

    '****************************************************************************
    '機能：伝票種類の切替え（選んだ種類の伝票を表示し、画面を新規にする）
    '****************************************************************************
    Private Sub Cmb_DenpyouKind_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Cmb_DenpyouKind.SelectedIndexChanged
        Try
            Dim ClsDKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = TryCast(Cmb_DenpyouKind.SelectedItem, NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
            ' Choosing the kind that is already shown does nothing, so the screen is not cleared.
            If ClsDKind Is Nothing OrElse ClsDKind Is Cls_NowDenpyouKind Then Exit Sub

            Cls_NowDenpyouKind = ClsDKind
            '大分類（読込伝票の保存・書込の可否に使う）：百貨店01・02は百貨店、以降はヘッダー区分の1つ前
            IntCls_DenpyouKind = CType(If(ClsDKind.Get_DenpyouHeaderKind() <= 2, Math.Min(CInt(ClsDKind.Get_DenpyouHeaderKind()), 1), ClsDKind.Get_DenpyouHeaderKind() - 1), NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO)
            ' Only the chosen kind's group box stays visible; all others are hidden.
            For Each ClsGB As NSDCtrl.NSDGroupBox In Cls_GB_Denpyou
                ClsGB.Visible = ClsGB Is ClsDKind.Cls_GB
            Next

            '読込伝票は種類ごと：その件数を表示して画面を空にする
            Call SetNotGetDataCount(ClsDKind)
            Call SetDisp_GroupName(ClsDKind)
            ' Runs last, after the count and group name for the new kind are set.
            Call Btn_New_Click_Sub(False, True, False)
        Catch ex As Exception
        End Try
    End Sub

    '****************************************************************************
    '機能：終了時にフォームの位置・大きさを保存する（最大化中は元の位置・大きさのまま）
    '****************************************************************************
    Private Sub SFrm_UriageGetMain_SaveMyInfo(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Bounds are taken only in the Normal state. When the form is maximised or minimised, the
        ' stored values from ReadMyInfoData or an earlier close are kept.
        If Me.WindowState = FormWindowState.Normal Then
            Form_Top = Me.Top
            Form_Left = Me.Left
            Form_Height = Me.Height
            Form_Width = Me.Width
        End If
        ' The data is written on every close, whether or not the bounds changed.
        Call WriteMyInfoData()
    End Sub

#End Region

End Class
