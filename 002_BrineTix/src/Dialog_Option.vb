Public Class Dialog_Option

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Try
            '********************************
            'オプション　OKボタンクリック　処理
            '********************************
            OK_Button_Click_Sub()
        Catch ex As Exception
            '**************************
            'オプション　OKボタンクリック　エラー
            '**************************
        End Try
    End Sub
    ''' <summary>
    ''' When SetCtrl's read or write fails, the error is shown and the dialog stays open without
    ''' returning OK.
    ''' </summary>
    Private Sub OK_Button_Click_Sub()
        '********************************
        'オプション　OKボタンクリック　処理
        '********************************
        Try
            'オプション　情報セット
            SetCtrl(False)

            'OKを設定
            DialogResult = Windows.Forms.DialogResult.OK

            '画面を終了
            Close()
        Catch ex As Exception
            '**************************
            'オプション　OKボタンクリック　エラー
            '**************************
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Try
            '********************************
            'オプション　キャンセルボタンクリック　処理
            '********************************
            Cancel_Button_Click_Sub()
        Catch ex As Exception
            '**************************
            'オプション　キャンセルボタンクリック　エラー
            '**************************
        End Try

    End Sub
    ''' <summary>
    ''' Nothing is written here, and ClsPub_PgInfo is left untouched. The Esc key reaches this
    ''' handler through CancelButton.
    ''' </summary>
    Private Sub Cancel_Button_Click_Sub()
        '********************************
        'オプション　キャンセルボタンクリック　処理
        '********************************

        'キャンセルを設定
        DialogResult = Windows.Forms.DialogResult.Cancel

        '画面を終了
        Close()

    End Sub

    ''' <summary>
    ''' The controls are filled from ClsPub_PgInfo as it is in memory, without reading the file.
    ''' </summary>
    Private Sub Dialog_Option_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            '********************************
            'オプション　ロード　処理
            '********************************
            'オプション　情報セット
            SetCtrl(True)
        Catch ex As Exception
            '**************************
            'オプション　ロード　エラー
            '**************************
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' True copies the stored column style into the radio buttons and False saves the buttons'
    ''' choice. The load path discards its own exceptions; the save path passes them to the caller.
    ''' </summary>
    Private Sub SetCtrl(ByVal BlnVal_Set As Boolean)
        '****************************
        'オプション　情報設定　処理
        '****************************
        Const C_SET_LOAD As Boolean = True
        Const C_SET_SAVE As Boolean = False

        Try
            ' Between the read and the write only the column style field is changed.
            If BlnVal_Set = C_SET_SAVE Then
                'プログラムini情報読み込み
                ReadProgramIni(StrPub_ProgramIniFileName, StrPub_SystemIniFileName, ClsPub_PgInfo)

                        ' Every state other than the number button being checked, including
                        ' neither button checked, saves Style_Alfabet.
                        If RB_CSV_COLUM_DISP_1.Checked Then
                            ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number
                        Else
                            ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet
                        End If
                        'プログラムini情報書込み
                        WriteProgramIni(ClsPub_PgInfo, StrPub_ProgramIniFileName, StrPub_SystemIniFileName, True)
            ElseIf BlnVal_Set = C_SET_LOAD Then
                        ' A stored value that matches neither style leaves both buttons unchecked,
                        ' and pressing OK would then save Style_Alfabet.
                        Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number
                                RB_CSV_COLUM_DISP_1.Checked = True
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet
                                RB_CSV_COLUM_DISP_2.Checked = True
                        End Select
            End If

        Catch ex As Exception
            '****************************
            'オプション　情報設定　エラー
            '****************************
            If BlnVal_Set = C_SET_SAVE Then Throw
        Finally
        End Try

    End Sub

End Class
