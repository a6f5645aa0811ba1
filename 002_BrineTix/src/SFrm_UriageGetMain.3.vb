
' Runs a print job from command-line arguments and then ends the program, builds and releases the
' other forms kept per table number along with the Dialog_KaguEigyousyoList dialog, fills the
' table-number lookup arrays, measures font-width ratios for text boxes, and unhooks and disposes
' owned objects when the form closes. RunCommandLine sets BlnPub_Command_Run, and the FormClosing
' handler reads that flag to skip the exit confirmation. Every method wraps its body in a Try
' block that discards exceptions. A failing step therefore ends that method silently, and callers
' see only default results such as -1 or an unchanged field.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '**********************************************************************************
    '処理概要：プログラム起動時のコマンドラインデータ実行処理
    '戻り値  ：
    '　引数  ：なし
    '**********************************************************************************
    Private Sub RunCommandLine()

        ' Exceptions are discarded here. A failure at any point leaves the form open, because
        ' PgEnd is never reached.
        Try
            ' Only an argument count of 3 or 4 triggers a command-line run. Any other count
            ' returns at once and leaves the form in normal interactive use.
            Select Case Mdl_ProgramRegKeyCheck.IntPub_PgCommandLineValueCount
                Case 3, 4
                    Dim StrFileName As String = Nothing
                    Dim StrDenpyoDataFileName As String = Nothing

                    ' -1 means no /P: argument was given. With that value the print-pattern combo
                    ' keeps its current selection.
                    Dim Int_PrintPattern As Integer = -1

                    Dim Int_Loop As Integer
                    Dim Str_Val As String
                    Dim Str_Main As String

                    '※コマンドラインデータは大文字
                    '※基本的にコマンドラインデータは正しいものが渡されてくる。
                    '・ファイルのデータ確認はしない………（多少時間がかかるため。）
                    Using Cls_StrInfo As New NSDClass.NSD_StringInfo
                        ' Each argument is checked against three prefixes without regard to case.
                        ' Unknown arguments are ignored, and a repeated prefix overwrites the
                        ' earlier value, so the last one wins.
                        For Int_Loop = 0 To Mdl_ProgramRegKeyCheck.StrPub_PgCommandLineValue.Length - 1
                            Str_Val = Mdl_ProgramRegKeyCheck.StrPub_PgCommandLineValue(Int_Loop)

                            ' Arguments that are empty after trimming are skipped, so blank tokens
                            ' never reach the prefix checks.
                            Str_Val = Cls_StrInfo.NSDTrim(Str_Val)
                            If String.IsNullOrEmpty(Str_Val) Then
                                Continue For
                            End If

                            ' The remainder is cut from position 3 for every token before the
                            ' prefix is tested. That position matches the length of each
                            ' three-character prefix ("/F:", "/D:", "/P:").
                            Str_Main = NSDSubstring(Str_Val, 3, 0)
                            If Str_Val.ToUpper.StartsWith("/F:") = True Then
                                StrFileName = Str_Main
                            ElseIf Str_Val.ToUpper.StartsWith("/D:") = True Then
                                StrDenpyoDataFileName = Str_Main
                            ElseIf Str_Val.ToUpper.StartsWith("/P:") = True Then
                                Int_PrintPattern = ConvertInt32(Str_Main)
                            End If
                        Next
                    End Using

                    ' Both the layout file (/F:) and the slip data file (/D:) must exist. If
                    ' either is missing, the method returns without calling PgEnd, so the program
                    ' stays running.
                    Using Cls_File As New NSDFile
                        If Cls_File.IsFile(StrFileName) = False Then
                            Exit Sub
                        End If
                        If Cls_File.IsFile(StrDenpyoDataFileName) = False Then
                            Exit Sub
                        End If
                    End Using

                    '1) 設定ファイルの読込
                    If Me.Read_DataLayoutFile(StrFileName, False) = False Then
                        Exit Sub
                    End If

                    ' This flag must be set before PgEnd is called. FormClosing checks it so that
                    ' the command-line run closes without asking the user.
                    Mdl_NSDSystemCommonInformation.BlnPub_Command_Run = True

                    ' When BlnPub_SampleProgram is False, printing is skipped and only the message
                    ' is shown. PgEnd still runs afterwards.
                    If Mdl_ProgramRegKeyCheck.BlnPub_SampleProgram = False Then
                        NSDMsgBox("試用状態で、コマンドライン実行はできません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                    Else
                        ' This inner Try discards print errors so that PgEnd below is still
                        ' reached.
                        Try
                            '2) 印刷
                            Select Case Int_PrintPattern
                                ' An index is applied only when it falls inside the combo's item
                                ' range. For example, with 5 patterns, /P:2 selects item 2, while
                                ' /P:7 or a missing /P: leaves the selection unchanged.
                                Case -1
                                    '文字が印刷されないはず。
                                Case 0 To Cmb_PrintPattern.Items.Count - 1
                                    Cmb_PrintPattern.SelectedIndex = Int_PrintPattern
                            End Select

                            ' DataRead takes an array of file names, so the single slip data file
                            ' is wrapped in a one-element array.
                            Dim StrFileNames() As String = Nothing
                            ReDim StrFileNames(0)
                            StrFileNames(0) = StrDenpyoDataFileName

                            ' Printing happens only when the data read succeeds. Either way,
                            ' control then falls through to PgEnd.
                            If Me.DataRead(StrFileNames) = True Then
                                Me.Btn_Print_Click_Sub()
                            End If
                        Catch ex As Exception
                        Finally
                        End Try
                    End If

                    '3) プログラム終了
                    Me.PgEnd()
            End Select
            Exit Sub
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Converts a combo style value into the index of the matching entry in Cmb_DenpyouKind. It
    ''' maps the style to an NSD_DENPYOU_KIND, then scans the combo items for the first one whose
    ''' Int_Kind equals it. The result is -1 when the style is out of range, when no item matches,
    ''' or when an item fails to cast.
    ''' </summary>
    Private Function GetDenpyouItemNo(ByVal IntVal_Style As NSD_PG_DenpyouKind_Cmb_Style) As Integer
        Dim Int_CmbIdx As Integer = -1

        Try
            Select Case IntVal_Style
                ' Styles below D_Hyakaten01 or above D_Turnaround leave through Exit Try. That
                ' skips the search, and the initial -1 is returned.
                Case Is < NSD_PG_DenpyouKind_Cmb_Style.D_Hyakaten01, Is > NSD_PG_DenpyouKind_Cmb_Style.D_Turnaround
                    Exit Try
            End Select
            ' A style inside the range but not listed below keeps D_Unknown. The search then looks
            ' for an item whose kind is D_Unknown.
            Dim Int_DenpyouKind As NSD_DenpyoDataInfo.NSD_DENPYOU_KIND = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Unknown

            Select Case IntVal_Style
                Case NSD_PG_DenpyouKind_Cmb_Style.D_Hyakaten01
                    Int_DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                Case NSD_PG_DenpyouKind_Cmb_Style.D_Hyakaten02
                    Int_DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                Case NSD_PG_DenpyouKind_Cmb_Style.D_Kagu
                    Int_DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                Case NSD_PG_DenpyouKind_Cmb_Style.D_Kashi
                    Int_DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                Case NSD_PG_DenpyouKind_Cmb_Style.D_Gyousai
                    Int_DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                Case NSD_PG_DenpyouKind_Cmb_Style.D_TypeC
                    Int_DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                Case NSD_PG_DenpyouKind_Cmb_Style.D_TypeE
                    Int_DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                Case NSD_PG_DenpyouKind_Cmb_Style.D_Sports
                    Int_DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                Case NSD_PG_DenpyouKind_Cmb_Style.D_Turnaround
                    Int_DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
            End Select

            Dim Loop_i As Integer
            Dim Cls_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            With Cmb_DenpyouKind
                ' The first matching item wins, so duplicate kinds in the combo always resolve to
                ' the lowest index.
                For Loop_i = 0 To .Items.Count - 1
                    Cls_DKind = Nothing
                    Cls_DKind = CType(.Items(Loop_i), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
                    If Cls_DKind.Int_Kind = Int_DenpyouKind Then
                        Int_CmbIdx = Loop_i
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
        End Try

        Return Int_CmbIdx
    End Function

    '**********************************************************************************
    '処理概要：SFrm_UriageMainで必要なOtherFormを作成する。
    '          (起動時にインスタンス化する。またはALL αセット)
    '　  引数：[IN]BlnVal_Set   True:フォームの作成/αセット False:フォームの破棄/αフリー
    '戻り値  ：なし
    '**********************************************************************************
    Private Sub SetOtherFormInfo(ByVal BlnVal_Set As Boolean)
        ' The per-table array gets 39 slots. Each slot is indexed directly by the TableNo value,
        ' so a table number must stay below this count to be stored.
        Const C_LargeListTableCount As Integer = 39    '各種マスター区分
        Dim Tbl_No As NSDSystemTable.TableNo
        Dim Int_loop1 As Integer

        Try
            ' False releases everything. Each form is disposed before its slot is cleared, and the
            ' array itself is dropped last.
            If BlnVal_Set = False Then
                If Cls_OtherForm IsNot Nothing Then
                    For Int_loop1 = 0 To Cls_OtherForm.Length - 1
                        If Cls_OtherForm(Int_loop1) Is Nothing Then
                            Continue For
                        End If
                        If Cls_OtherForm(Int_loop1).Cls_Form IsNot Nothing Then
                            Cls_OtherForm(Int_loop1).Cls_Form.Dispose()
                            Cls_OtherForm(Int_loop1).Cls_Form = Nothing
                        End If
                        Cls_OtherForm(Int_loop1) = Nothing
                    Next
                    Cls_OtherForm = Nothing
                End If
                '各種関数破棄
                If Cls_KaguEigyousyoList IsNot Nothing Then
                    ' The handler is removed before the dialog is disposed, so the disposed dialog
                    ' no longer calls back into this form.
                    RemoveHandler Cls_KaguEigyousyoList.KaguEigyousyoListResult, AddressOf Event_KaguEigyousyoListResult
                    Cls_KaguEigyousyoList.Dispose()
                    Cls_KaguEigyousyoList = Nothing
                End If
            ElseIf BlnVal_Set = True Then
                ' The array is rebuilt on every True call. Any forms created earlier stay
                ' referenced only by the old array.
                Cls_OtherForm = New NSD_PG_CtrlInfo.NSD_PG_OtherFormInfo(C_LargeListTableCount - 1) {}
                For Tbl_No = NSDSystemTable.TableNo.Tbl_ServerKanri To CType(C_LargeListTableCount - 1, NSDSystemTable.TableNo)
                    Select Case Tbl_No
                        ' These four tables get no entry, so their slots stay Nothing. Code that
                        ' reads Cls_OtherForm must allow for Nothing slots.
                        Case NSDSystemTable.TableNo.Tbl_ServerKanri, NSDSystemTable.TableNo.Tbl_ClientKanri, NSDSystemTable.TableNo.Tbl_UriageDenpyou, NSDSystemTable.TableNo.Tbl_NyukinDenpyou
                            Continue For
                    End Select
                    Cls_OtherForm(Tbl_No) = New NSD_PG_CtrlInfo.NSD_PG_OtherFormInfo

                    With Cls_OtherForm(Tbl_No)
                        .Int_Form_TableNo = Tbl_No
                        ' Every other table gets an info object tagged with its table number, but
                        ' only these five create a form. The rest keep Cls_Form as Nothing, which
                        ' the release branch skips.
                        Select Case Tbl_No
                            Case NSDSystemTable.TableNo.Tbl_OtodokeInfo
                                .Cls_Form = New SFrm_ReceiveMain
                            Case NSDSystemTable.TableNo.Tbl_CustomerCommonInfo
                                .Cls_Form = New SFrm_CustomerMain
                            Case NSDSystemTable.TableNo.Tbl_GoodsCommonInfo
                                .Cls_Form = New SFrm_GoodsMain
                            Case NSDSystemTable.TableNo.Tbl_Tanka
                                .Cls_Form = New SFrm_Tanka
                            Case NSDSystemTable.TableNo.Tbl_Tantousya
                                .Cls_Form = New SFrm_TantousyaMain
                        End Select
                    End With
                Next
                ' The dialog is created only once. The shared table info is also created only if
                ' it is absent, and is then handed to the dialog as KaguInfo so the result handler
                ' can read the code and name arrays from it.
                If Cls_KaguEigyousyoList Is Nothing Then
                    Cls_KaguEigyousyoList = New Dialog_KaguEigyousyoList
                End If

                ' The handler is attached on every True call, independent of whether the dialog
                ' was just created.
                AddHandler Cls_KaguEigyousyoList.KaguEigyousyoListResult, AddressOf Event_KaguEigyousyoListResult

                If Cls_Now_ReadKaguTableInfo Is Nothing Then
                    Cls_Now_ReadKaguTableInfo = New Dialog_KaguEigyousyoList.NSD_Customer_Kagu_EigyousyoInfo
                End If
                Cls_KaguEigyousyoList.KaguInfo = Cls_Now_ReadKaguTableInfo
            End If
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：家具営業所一覧で項目を選択された場合の処理
    '　  引数：[in]sender　 　 家具営業所一覧
    '　  　　：[in]e　　 　 　なし
    '戻り値  ：なし
    '**********************************************************************************
    Private Sub Event_KaguEigyousyoListResult(ByVal sender As Object, ByVal e As Integer)
        ' Copies the chosen code and name back into the dialog's own code and name text boxes.
        ' Exceptions, such as an index beyond the arrays, are discarded.
        Try
            '何も選択されない場合
            Dim Cls_Kagu As Dialog_KaguEigyousyoList = CType(sender, Dialog_KaguEigyousyoList)
            ' A SelectIndex of -1 means nothing was picked, and the text boxes are left as they
            ' are.
            If Cls_Kagu.SelectIndex <> -1 Then
                '家具営業所コードと家具営業所名
                Cls_Kagu.CodeTextBox.SetTextBox.Text = Cls_Kagu.KaguInfo.Cls_KaguTableInfo.Str_EigyousyoCodes(Cls_Kagu.SelectIndex)
                Cls_Kagu.NameTextBox.SetTextBox.Text = Cls_Kagu.KaguInfo.Cls_KaguTableInfo.Str_EigyousyoNames(Cls_Kagu.SelectIndex)
            End If

            Cls_Kagu = Nothing
        Catch ex As Exception
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：得意先テーブル番号を設定する。
    '　  引数：なし
    '戻り値  ：なし
    '**********************************************************************************
    Private Sub SetCustomerTableNo()
        Try
            ' An upper bound of MaxIndex (10) gives 11 slots, numbered 0 to 10.
            Int_CustomerTableNo = New NSDSystemTable.TableNo(NSD_PG_Customer_CtrlTableInfo.MaxIndex) {}
            ' Slot 0 holds the common table. Slots 1 to 9 follow the same kind order that
            ' GetDenpyouItemNo maps, from Hyakaten01 to Turnaround, and slot 10 holds
            ' Tbl_CustomerOtodokeListInfo.
            Int_CustomerTableNo(0) = NSDSystemTable.TableNo.Tbl_CustomerCommonInfo
            Int_CustomerTableNo(1) = NSDSystemTable.TableNo.Tbl_CustomerHyakaten1Info
            Int_CustomerTableNo(2) = NSDSystemTable.TableNo.Tbl_CustomerHyakaten02Info
            Int_CustomerTableNo(3) = NSDSystemTable.TableNo.Tbl_CustomerKaguInfo
            Int_CustomerTableNo(4) = NSDSystemTable.TableNo.Tbl_CustomerKashiInfo
            Int_CustomerTableNo(5) = NSDSystemTable.TableNo.Tbl_CustomerGyousaiInfo
            Int_CustomerTableNo(6) = NSDSystemTable.TableNo.Tbl_CustomerTypeCInfo
            Int_CustomerTableNo(7) = NSDSystemTable.TableNo.Tbl_CustomerTypeEInfo
            Int_CustomerTableNo(8) = NSDSystemTable.TableNo.Tbl_CustomerSportsInfo
            Int_CustomerTableNo(9) = NSDSystemTable.TableNo.Tbl_CustomerTurnaroundInfo
            Int_CustomerTableNo(10) = NSDSystemTable.TableNo.Tbl_CustomerOtodokeListInfo
            Exit Sub
        Catch ex As Exception
        Finally
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：商品テーブル番号を設定する。
    '　  引数：なし
    '戻り値  ：なし
    '**********************************************************************************
    Private Sub SetGoodsTableNo()
        Try
            ' An upper bound of MaxIndex (13) gives 14 slots, numbered 0 to 13.
            Int_GoodsTableNo = New NSDSystemTable.TableNo(NSD_PG_Goods_CtrlTableInfo.MaxIndex) {}
            ' Slots 0 to 9 use the same common-then-per-kind order as the customer array. Slots 10
            ' to 13 hold the four extra goods tables.
            Int_GoodsTableNo(0) = NSDSystemTable.TableNo.Tbl_GoodsCommonInfo
            Int_GoodsTableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsHyakaten1Info
            'BL用は無し
            Int_GoodsTableNo(2) = NSDSystemTable.TableNo.Tbl_GoodsHyakaten02Info
            Int_GoodsTableNo(3) = NSDSystemTable.TableNo.Tbl_GoodsKaguInfo
            Int_GoodsTableNo(4) = NSDSystemTable.TableNo.Tbl_GoodsKashiInfo
            Int_GoodsTableNo(5) = NSDSystemTable.TableNo.Tbl_GoodsGyousaiInfo
            Int_GoodsTableNo(6) = NSDSystemTable.TableNo.Tbl_GoodsTypeCInfo
            Int_GoodsTableNo(7) = NSDSystemTable.TableNo.Tbl_GoodsTypeEInfo
            Int_GoodsTableNo(8) = NSDSystemTable.TableNo.Tbl_GoodsSportsInfo
            Int_GoodsTableNo(9) = NSDSystemTable.TableNo.Tbl_GoodsTurnaroundInfo
            Int_GoodsTableNo(10) = NSDSystemTable.TableNo.Tbl_GoodsYAMATOInfo
            Int_GoodsTableNo(11) = NSDSystemTable.TableNo.Tbl_GoodsSagawaInfo
            Int_GoodsTableNo(12) = NSDSystemTable.TableNo.Tbl_GoodsSeinouInfo
            Int_GoodsTableNo(13) = NSDSystemTable.TableNo.Tbl_GoodsYubinInfo

            Exit Sub
        Catch ex As Exception
        Finally
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：テキストボックスの初期文字列サイズを取得する。
    '　  引数：なし
    '戻り値  ：なし
    '**********************************************************************************
    Private Sub SetTextBoxInitInfo()
        Try
            ' ReDim with upper bound 5 gives six entries, one for each NSD_TEXT_INPUT_TEXT_SIZE
            ' value from 0 to 5.
            ReDim SngCls_FontRate(5)
            ' The 50x50 bitmap exists only to supply a Graphics object for MeasureString. Nothing
            ' is drawn on it.
            Using Cls_Bitmap As New Bitmap(50, 50)
                Dim Cls_Graph As Graphics = Nothing
                Try
                    '任意の文字列
                    Cls_Graph = Graphics.FromImage(Cls_Bitmap)
                    Dim Loopi As Integer
                    Dim Cls_SzF As SizeF
                    ' The same sample string is measured in the form's font family at each size
                    ' that GetTextFontSize returns for the current display size. Only the width is
                    ' kept.
                    For Loopi = 0 To SngCls_FontRate.Length - 1
                        Using Cls_Font As New Font(Me.Font.FontFamily, _
                                                    GetTextFontSize( _
                                                        Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize, _
                                                        CType(Loopi, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE) _
                                                    ) _
                                                )
                            Cls_SzF = Cls_Graph.MeasureString("Aあ", Cls_Font)
                        End Using
                        SngCls_FontRate(Loopi) = Cls_SzF.Width
                    Next
                Catch ex As Exception
                Finally
                    If Cls_Graph IsNot Nothing Then
                        Cls_Graph.Dispose()
                        Cls_Graph = Nothing
                    End If
                End Try
            End Using

            Dim Lp_i As Integer
            ' The loop runs downward and entry 0 is set to 1 only afterwards, so every division
            ' uses the raw width of size 0. For example, widths 20, 25 and 30 become 1, 1.25 and
            ' 1.5.
            For Lp_i = SngCls_FontRate.Length - 1 To 1 Step -1
                SngCls_FontRate(Lp_i) = SngCls_FontRate(Lp_i) / SngCls_FontRate(0)
            Next
            SngCls_FontRate(0) = 1
        Catch ex As Exception
        End Try
    End Sub


    '**********************************************************************************
    '処理概要：プログラム終了時処理
    '戻り値  ：なし
    '　引数  ：なし
    '**********************************************************************************
    Private Sub SFrm_UriageMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' BlnCls_Form1_FormClosing is True only while this handler runs. The Finally block clears
        ' it on every exit path, including the early Exit Sub.
        Try
            BlnCls_Form1_FormClosing = True

            ' Command-line runs close without any confirmation.
            If BlnPub_Command_Run = True Then
                Exit Sub
            End If

            'プログラムを終了する旨のメッセージを表示する(パラメータ設定より)
            If Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Bln_PgEndMsg = True Then
                ' The confirmation appears only when the Bln_PgEndMsg setting is on and no restart
                ' is in progress. Answering No sets e.Cancel and keeps the form open.
                If BlnCls_Restart = True Then
                Else
                    If NSDMsgBox("プログラムを終了します。" & vbCrLf & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Me) = Windows.Forms.DialogResult.No Then
                        e.Cancel = True
                    End If
                End If
            End If

            Exit Sub
        Catch ex As Exception
        Finally
            BlnCls_Form1_FormClosing = False
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：プログラム終了時処理
    '戻り値  ：なし
    '　引数  ：なし
    '**********************************************************************************
    Private Sub SFrm_UriageMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs after the close can no longer be cancelled. It unhooks this form's handlers from
        ' owned objects first and disposes those objects afterwards. Global cleanup through
        ' Pg_End_Dispose runs last.
        Try
            Cls_ControlInfo = Nothing

            '（各画面用）　読み取りファイルパラメータの取得
            Dispose_ConnectFileInfo()
            Cls_OtodokesakiCodeTextBox = Nothing


            If Cls_ClsTextBox_ReadFileName IsNot Nothing Then
                ' Handlers are removed before Dispose, so the text box no longer refers back to
                ' this form.
                Dispose_Control_TextBox_Event(Cls_ClsTextBox_ReadFileName)
                Cls_ClsTextBox_ReadFileName.Dispose()
                Cls_ClsTextBox_ReadFileName = Nothing
            End If

            If Cls_ServerTimer IsNot Nothing Then
                ' The timer is disabled before its Elapsed handler is removed and it is disposed,
                ' so no tick fires during teardown.
                Cls_ServerTimer.Enabled = False
                RemoveHandler Cls_ServerTimer.Elapsed, AddressOf Me.CtrlTimer_Tick
                Cls_ServerTimer.Dispose()
                Cls_ServerTimer = Nothing
            End If
            If Cls_KeyInfo IsNot Nothing Then
                Cls_KeyInfo.Dispose()
                Cls_KeyInfo = Nothing
            End If

            Dim Cls_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim Loopi As Integer

            With Cmb_DenpyouKind
                ' Each slip-kind item first has its text boxes unhooked, and then the item itself
                ' is disposed. The items themselves stay in the combo.
                For Loopi = 0 To .Items.Count - 1
                    Cls_DKind = CType(.Items(Loopi), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
                    Dispose_Control_DenpyouInfo(Cls_DKind)
                    Cls_DKind.Dispose()
                    Cls_DKind = Nothing
                Next
            End With

            Dim Cls_CmbBox As NSDClass.NSD_Combobox_Info
            Dim Int_loop As Integer
            If Cls_CmbBoxList IsNot Nothing Then
                ' Each combo wrapper has its four handlers detached before disposal. The list is
                ' then cleared and dropped.
                For Int_loop = 0 To Cls_CmbBoxList.Count - 1
                    Cls_CmbBox = CType(Cls_CmbBoxList(Int_loop), NSDClass.NSD_Combobox_Info)
                    RemoveHandler Cls_CmbBox.Cls_Cmb.GotFocus, AddressOf Me.Cmb_GotFocus
                    RemoveHandler Cls_CmbBox.Cls_Cmb.LostFocus, AddressOf Me.Cmb_LostFocus
                    RemoveHandler Cls_CmbBox.Cls_Cmb.SelectedIndexChanged, AddressOf Me.Cmb_SelectedIndexChanged
                    RemoveHandler Cls_CmbBox.Cls_Cmb.KeyDown, AddressOf Me.Cmb_KeyDown
                    Cls_CmbBox.Dispose()
                    Cls_CmbBox = Nothing
                Next
                Cls_CmbBoxList.Clear()
                Cls_CmbBoxList = Nothing
            End If

            If Cls_LargeDenpyouKind IsNot Nothing Then
                ' Nothing slots are skipped, and each remaining collection is cleared before its
                ' reference is dropped.
                For Int_loop = 0 To Cls_LargeDenpyouKind.Length - 1
                    If Cls_LargeDenpyouKind(Int_loop) Is Nothing = True Then
                        Continue For
                    End If
                    Cls_LargeDenpyouKind(Int_loop).Clear()
                    Cls_LargeDenpyouKind(Int_loop) = Nothing
                Next
                Cls_LargeDenpyouKind = Nothing
            End If

            Dim Cls_HelpLabel As NSDLabel
            If Cls_HelpLabelList IsNot Nothing Then
                For Int_loop = 0 To Cls_HelpLabelList.Count - 1
                    Cls_HelpLabel = CType(Cls_HelpLabelList(Int_loop), NSDLabel)
                    Cls_HelpLabel.Dispose()
                    Cls_HelpLabel = Nothing
                Next
                Cls_HelpLabelList.Clear()
                Cls_HelpLabelList = Nothing
            End If
            If Cls_InpuCommon IsNot Nothing Then
                Cls_InpuCommon.Dispose()
                Cls_InpuCommon = Nothing
            End If
            If Cls_Saiken IsNot Nothing Then
                Cls_Saiken.Dispose()
                Cls_Saiken = Nothing
            End If

            ' SetControl(False) and the icon release run after the per-control cleanup above.
            SetControl(False)

            Dispose_MyIcon()

            ' Global program cleanup runs last, after this form has released everything it owns.
            Mdl_SystemMain.Pg_End_Dispose()
        Catch ex As Exception
        End Try
    End Sub


    '**********************************************************************************
    '処理概要：ウィンドウアイコンの破棄
    '　  引数：なし
    '戻り値  ：なし
    '**********************************************************************************
    Private Sub Dispose_MyIcon()
        Try
            If Me.Icon IsNot Nothing Then
                ' Dropping the reference detaches the window icon from the form during shutdown.
                Me.Icon = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the references to the ten customer and ten goods file-information objects used by the
    ''' slip screens. The objects themselves are not disposed.
    ''' </summary>
    Private Sub Dispose_ConnectFileInfo()
        Try
            Cls_Customer_Common_FileInfo = Nothing
            Cls_Customer_Hyakaten_01_FileInfo = Nothing
            Cls_Customer_Hyakaten_02_FileInfo = Nothing
            Cls_Customer_Kagu_FileInfo = Nothing
            Cls_Customer_Kashi_FileInfo = Nothing
            Cls_Customer_Gyousai_FileInfo = Nothing
            Cls_Customer_Type_C_FileInfo = Nothing
            Cls_Customer_Type_E_FileInfo = Nothing
            Cls_Customer_Sports_FileInfo = Nothing
            Cls_Customer_Turnaround_FileInfo = Nothing
            Cls_Goods_Common_FileInfo = Nothing
            Cls_Goods_Hyakaten_01_FileInfo = Nothing
            Cls_Goods_Hyakaten_02_FileInfo = Nothing
            Cls_Goods_Kagu_FileInfo = Nothing
            Cls_Goods_Kashi_FileInfo = Nothing
            Cls_Goods_Gyousai_FileInfo = Nothing
            Cls_Goods_Type_C_FileInfo = Nothing
            Cls_Goods_Type_E_FileInfo = Nothing
            Cls_Goods_Sports_FileInfo = Nothing
            Cls_Goods_Turnaround_FileInfo = Nothing
        Catch ex As Exception
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：指定伝票のすべてのコントロール情報を破棄する。
    '　  引数：[IN]ClsRef_DKind　 対象伝票情報クラス
    '戻り値  ：なし
    '**********************************************************************************
    Private Sub Dispose_Control_DenpyouInfo(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        ' Unhooks every text box that belongs to one slip-kind item. A Nothing item or a Nothing
        ' text-box array returns at once, and Nothing entries in the array are skipped.
        Try
            '呼び出しもとレベル
            If ClsRef_DKind Is Nothing Then
                Exit Sub
            End If

            If ClsRef_DKind.Cls_TextBox Is Nothing Then
                Exit Sub
            End If
            Dim Int_Loop As Integer

            For Int_Loop = 0 To ClsRef_DKind.Cls_TextBox.Length - 1
                If ClsRef_DKind.Cls_TextBox(Int_Loop) Is Nothing Then
                    Continue For
                End If

                Dispose_Control_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(Int_Loop))
            Next
        Catch ex As Exception
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：テキストボックスに設定されている連動画面の情報を破棄する。
    '　  引数：[IN]ClsRef_TextBox　 対象コントロール
    '戻り値  ：なし
    '**********************************************************************************
    Private Sub Dispose_Control_TextBox_SetStdInfo(ByRef ClsRef_TextBox As NSDTextBox)
        ' Breaks the links between a text box and the button that opens its linked form, then
        ' removes the text box's own handlers.
        Try
            Dim Cls_PgInfo As NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo
            Dim Cls_Write As NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo

            With ClsRef_TextBox
                If .SetOtherFormObject IsNot Nothing Then
                    ' SetOtherFormObject is expected to hold an NSD_PG_OtherFormRunInfo. If a cast
                    ' here or on the button Tag fails, the Catch ends the method before the
                    ' text-box events are removed.
                    Cls_PgInfo = CType(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo)
                    If Cls_PgInfo.Cls_Button IsNot Nothing Then
                        If Cls_PgInfo.Cls_Button.Tag IsNot Nothing Then
                            Cls_Write = CType(Cls_PgInfo.Cls_Button.Tag, NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo)
                            If Cls_Write IsNot Nothing Then
                                ' The write-button info's back-reference to the text box is
                                ' cleared, so the button no longer holds on to it.
                                Cls_Write.Cls_TextBox = Nothing
                            End If
                        End If
                        RemoveHandler Cls_PgInfo.Cls_Button.Click, AddressOf FromShow_Button_Click
                    End If
                End If

                Dispose_Control_TextBox_Event(ClsRef_TextBox)

            End With
        Catch ex As Exception
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：テキストボックスに設定されているイベント情報を破棄する。
    '　  引数：[IN]ClsRef_TextBox　 対象コントロール
    '戻り値  ：なし
    '**********************************************************************************
    Private Sub Dispose_Control_TextBox_Event(ByRef ClsRef_TextBox As NSDTextBox)
        ' Detaches all seven handlers that this form attaches to an NSDTextBox, covering both the
        ' wrapper's own events and KeyDown on its inner SetTextBox.
        Try

            With ClsRef_TextBox
                RemoveHandler .Event_TextGotFocus, AddressOf TextBox_GotFocus
                RemoveHandler .Event_TextChanged, AddressOf TextBox_TextChanged
                RemoveHandler .Event_TextLostFocus, AddressOf TextBox_LostFocus
                RemoveHandler .SetTextBox.KeyDown, AddressOf TextBox_KeyDown
                RemoveHandler .Event_TextKeyDown, AddressOf Me.TextKeyDown
                RemoveHandler .Event_TextPreviewKeyDown, AddressOf TextBox_PreviewKeyDown
                RemoveHandler .Event_SubFormClose, AddressOf Me.SubFormClose
            End With
        Catch ex As Exception
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：フォームの移動時処理
    '戻り値  ：なし
    '　引数  ：なし
    '**********************************************************************************
    Private Sub SFrm_UriageMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        Try
            ' Refresh repaints the whole form, so the Paint handler receives the full client area
            ' as its clip rectangle and redraws the border line in place.
            Me.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '処理概要:フォームのペイント
    '戻り値  :なし
    '引数　　:なし
    '********************************************************************************
    Private Sub SFrm_UriageMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Draws a one-pixel line along the top edge of the clip rectangle, in a colour derived
        ' from the MenuStrip background.
        Try
            Dim Cls_Color As Color
            Dim Cls_Rect As Rectangle
            Dim Int_Border As Integer
            Dim Int_Percent As Integer
            Dim Cls_Bar As ButtonBorderStyle

            Cls_Rect = e.ClipRectangle

            Int_Border = 1
            Int_Percent = 128
            Cls_Bar = ButtonBorderStyle.Solid


            Dim Int_Color(2) As Integer
            Dim Int_Loop As Integer

            Int_Color(0) = MenuStrip.BackColor.R
            Int_Color(1) = MenuStrip.BackColor.G
            Int_Color(2) = MenuStrip.BackColor.B

            ' Each RGB channel is darkened by 128 and clamped at 0. For example, (240, 240, 240)
            ' becomes (112, 112, 112), and (100, 200, 50) becomes (0, 72, 0).
            For Int_Loop = 0 To Int_Color.Length - 1
                If Int_Color(Int_Loop) - Int_Percent < 0 Then
                    Int_Color(Int_Loop) = 0
                Else
                    Int_Color(Int_Loop) -= Int_Percent
                End If
            Next

            ' RGB packs the channels into an OLE colour value, and ColorTranslator.FromOle turns
            ' that value back into a Color.
            Cls_Color = ColorTranslator.FromOle(RGB(Int_Color(0), Int_Color(1), Int_Color(2)))

            ' DrawBorder takes its arguments side by side in the order left, top, right, bottom.
            ' Only the top side is Solid, so only a top line is drawn.
            ControlPaint.DrawBorder( _
                                e.Graphics, _
                                Cls_Rect, _
                                Cls_Color, _
                                Int_Border, _
                                ButtonBorderStyle.None, _
                                Cls_Color, _
                                Int_Border, _
                                Cls_Bar, _
                                Cls_Color, _
                                Int_Border, _
                                ButtonBorderStyle.None, _
                                Cls_Color, _
                                Int_Border, _
                                ButtonBorderStyle.None _
                            )
        Catch ex As Exception
        End Try
    End Sub

    '**********************************************************************************
    '処理概要：フォームのキー押下時処理
    '戻り値  ：なし
    '　引数  ：なし
    '**********************************************************************************
    Private Sub SFrm_UriageMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only the key code is forwarded. Modifier state and e.Handled are not passed on to
            ' the shared key routine.
            SFrm_UriageMain_KeyDown_Sub(e.KeyCode)
        Catch ex As Exception
        End Try
    End Sub


End Class
