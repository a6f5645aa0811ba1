' Looks up a customer from a code taken from a slip header text box or passed in. It resolves that
' code to a common customer master record whose group number equals the group number in the read
' CSV settings, then writes the record's code, name and record number back into the form's text
' boxes. Each lookup fills a one-key search argument, runs SetSearchArgumentInfo and then
' GetOneSearchList, and reads each hit with ClsPub_DataFile.Read_DataFile, following the
' link-parent ID when the hit comes from a kind-specific customer file. Every text box written is
' then passed to TextBox_LostFocus_Sub. Exceptions in both routines are caught and dropped, so
' anything already written before the failure stays on the form.
Imports NSD_DenpyoDataInfo
Imports NSDSystemTable
Imports NSDClass
Imports NSDDataFile

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "パブリック変数（得意先）"

#End Region

#Region "得意先"


    ''' <summary>得意先（小売用）と顧客登録用（納品書用）を結びつける</summary>
    ''' <param name="ClsRef_DKind">伝票種類情報クラス変数ClsRef</param>
    ''' <remarks></remarks>
    Private Sub Connect_Customer(ByRef ClsRef_DKind As NSD_DenpyouKindCtrlInfo _
                                 , Optional ByVal IntVal_SetTextIndex As Integer = -1 _
                                 , Optional ByVal StrVal_SearchData As String = Nothing)
        ' Runs in three stages. First it picks the file, search key and text box position from the
        ' slip kind and that kind's convert setting. Then it reads and normalizes the search text.
        ' Last it searches and takes the first hit whose common master record is in the configured
        ' group. It returns silently on Style_NotGet, on no hits or on no group match, and only a
        ' group match writes to the form.
        Try
            '共通ごとのファイル情報
            Dim LOGClass_FileInfo As NSD_DataFileInfo = Nothing         'ログ種類ごとのファイル情報
            'Read処理などで呼び出し動作を指定する情報クラス
            Dim LOGClass_SearchArgument As New NSD_PG_SetSearchArgumentInfo


            ' Exactly one start value is searched, so StrCls_StartData is sized to one element,
            ' index 0.
            Const IntLen_StartDataNum As Integer = 1                        'セットするパラメータ数（最低 = 1である。初期値１）

            Dim StrVar_Code As String = Nothing                             'テキストボックスの内容
            ' Chooses which index of the file the search uses. The kind-specific files use 1, 2 or
            ' 3 below, while every branch that reads Cls_Customer_Common_FileInfo uses 6.
            Dim IntVar_MainKeyIndex As Integer = 0                          '検索条件にする項目の順番を指定する変数(項目の順番は、NSD_PG_SetSearchArgumentInfoのStrCls_StartData等の順番)

            ' The header kind number picks which control list of the sales slip table is used, so
            ' Tbl_CtrIndex.Items maps an item position to an index into ClsRef_DKind.Cls_TextBox.
            Dim Int_Ctrl_No As Integer = ClsRef_DKind.Get_DenpyouHeaderKind()   'テキストボックスコントロールリストの制御番号
            Dim Tbl_No As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou    'テーブル区分番号
            ' This is an item position, not a text box index: it is translated through
            ' Tbl_CtrIndex.Items before Cls_TextBox is indexed. It stays 0 in any branch that does
            ' not set it, so the text is then read from item 0.
            Dim TextBox_SetIndex As Integer = 0                             '該当テキストボックスのテーブル制御の項目順番

            Dim Tbl_CtrIndex As NSDSystemTableWrite.NSDTableItemIndexInfo   'テーブルコントロール情報
            Dim IntVar_TextBoxIndex As Integer

            'テーブルコントロール情報を取得
            Tbl_CtrIndex = ClsPub_SystemTableWrite.TableCtrlIndex(Tbl_No, Int_Ctrl_No)


            'ファイル情報と検索キーを判定
            Select Case ClsRef_DKind.Int_Kind
                ' Each slip kind reads its own convert setting from the CSV info, but all are
                ' compared against the NSD_CONVERT_CUSTOMER_Hyakaten01 values. The plain styles
                ' search the kind's own customer file by code (key 2) or store number (key 3). The
                ' _Torikomi styles search the common master with key 6 but still take the text
                ' from item 7 or 8.
                Case NSD_DENPYOU_KIND.D_Hyakaten_01
                    '百貨店1
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Hyakaten01
                        ' Style_NotGet turns off the lookup for this kind: nothing is read or
                        ' written, and Int64Prv_CustomerID keeps its previous value.
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                            Return
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode
                            'ファイル情報をコード１に設定
                            IntVar_MainKeyIndex = 2
                            TextBox_SetIndex = 7
                            LOGClass_FileInfo = Cls_Customer_Hyakaten_01_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu
                            '店番
                            IntVar_MainKeyIndex = 3
                            TextBox_SetIndex = 8
                            LOGClass_FileInfo = Cls_Customer_Hyakaten_01_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode_Torikomi
                            'ファイル情報をコード１に設定
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 7
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu_Torikomi
                            '店番
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 8
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                    End Select

                Case NSD_DENPYOU_KIND.D_Hyakaten_02

                    '百貨店2
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Hyakaten02
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                            Return
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode
                            'ファイル情報をコード１に設定
                            IntVar_MainKeyIndex = 2
                            TextBox_SetIndex = 7
                            LOGClass_FileInfo = Cls_Customer_Hyakaten_02_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu
                            '店番
                            IntVar_MainKeyIndex = 3
                            TextBox_SetIndex = 8
                            LOGClass_FileInfo = Cls_Customer_Hyakaten_02_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode_Torikomi
                            'ファイル情報をコード１に設定
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 7
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu_Torikomi
                            '店番
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 8
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                        ' A raw convert value of 5 is handled only for this kind; it searches the
                        ' common master with key 6 using the text at item 9.
                        Case 5
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 9
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                    End Select

                ' For furniture, business-use, type C and sports, Style_HyakatenCode searches the
                ' kind's own file with key 1 and Style_MiseBetu searches the common master with
                ' key 6. Both styles read the same item position, so the setting changes only
                ' which file is searched.
                Case NSD_DENPYOU_KIND.D_Kagu

                    '家具
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Kagu
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                            Return

                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode
                            'ファイル情報をコード１に設定
                            IntVar_MainKeyIndex = 1

                            'テキストボックス位置を設定
                            TextBox_SetIndex = 8
                            LOGClass_FileInfo = Cls_Customer_Kagu_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu
                            '共通マスターの読込種類に合わせて設定変更する。
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 8
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                    End Select
                ' The lending kind sets only the key and the file, and no item position, so when
                ' no search data is passed the text is read from item 0.
                Case NSD_DENPYOU_KIND.D_Kashi
                    '貸出
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Kashi
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                            Return
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu
                            'ファイル情報
                            IntVar_MainKeyIndex = 6
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode
                    End Select
                Case NSD_DENPYOU_KIND.D_Gyousai
                    '業務用
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Gyousai
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                            Return
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode
                            'ファイル情報をコード１に設定
                            IntVar_MainKeyIndex = 1

                            'テキストボックス位置を設定
                            TextBox_SetIndex = 9
                            LOGClass_FileInfo = Cls_Customer_Gyousai_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu
                            '共通マスターの読込種類に合わせて設定変更する。
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 9
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                    End Select
                Case NSD_DENPYOU_KIND.D_Type_C
                    'テキストボックス位置を設定
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_TypeC
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                            Return

                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode
                            IntVar_MainKeyIndex = 1
                            TextBox_SetIndex = 6
                            LOGClass_FileInfo = Cls_Customer_Type_C_FileInfo

                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 6
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo

                    End Select
                ' Type E is the only kind whose store-number styles read a different item (15)
                ' from its code styles (10). Its plain store-number style searches the type E file
                ' with key 2.
                Case NSD_DENPYOU_KIND.D_Type_E
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_TypeE
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                            Return
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode
                            IntVar_MainKeyIndex = 1

                            'テキストボックス位置を設定
                            TextBox_SetIndex = 10
                            LOGClass_FileInfo = Cls_Customer_Type_E_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu
                            'ファイル情報　店番 
                            IntVar_MainKeyIndex = 2
                            'テキストボックス位置を設定
                            TextBox_SetIndex = 15
                            LOGClass_FileInfo = Cls_Customer_Type_E_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode_Torikomi
                            IntVar_MainKeyIndex = 6

                            'テキストボックス位置を設定
                            TextBox_SetIndex = 10
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu_Torikomi
                            'ファイル情報　店番 
                            IntVar_MainKeyIndex = 6
                            'テキストボックス位置を設定
                            TextBox_SetIndex = 15
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                    End Select
                Case NSD_DENPYOU_KIND.D_Sports
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Sports
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                            Return
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode
                            'ファイル情報をコード１に設定
                            IntVar_MainKeyIndex = 1
                            TextBox_SetIndex = 6 'sports
                            LOGClass_FileInfo = Cls_Customer_Sports_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu
                            '共通マスターの読込種類に合わせて設定変更する。
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 6 'sports

                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                    End Select
                ' The turnaround file is searched with key 3 rather than 1, and both styles read
                ' item 11.
                Case NSD_DENPYOU_KIND.D_Turnaround
                    Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Turnaround
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                            Return
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode
                            'ファイル情報をコード１に設定
                            IntVar_MainKeyIndex = 3
                            TextBox_SetIndex = 11
                            LOGClass_FileInfo = Cls_Customer_Turnaround_FileInfo
                        Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu
                            'ファイル情報をコード１に設定
                            IntVar_MainKeyIndex = 6
                            TextBox_SetIndex = 11
                            LOGClass_FileInfo = Cls_Customer_Common_FileInfo
                    End Select

            End Select


            ' A non-empty StrVal_SearchData overrides the text box, so callers can search a value
            ' that has not been typed into the form.
            If String.IsNullOrEmpty(StrVal_SearchData) = True Then
                'テキストボックスの内容を検索
                IntVar_TextBoxIndex = Tbl_CtrIndex.Items(TextBox_SetIndex)
                StrVar_Code = ClsRef_DKind.Cls_TextBox(IntVar_TextBoxIndex).SetTextBox.Text
            Else
                StrVar_Code = StrVal_SearchData
            End If

            ' Trim is only called on a non-null string; Nothing passes unchanged to the cut step.
            If String.IsNullOrEmpty(StrVar_Code) = False Then
                StrVar_Code = StrVar_Code.Trim
            End If

            'スキャナ情報を取り込む
            Using ClsCstStr As New NSDClass.NSD_StringInfo
                ' Runs after Trim, and its result is the single key value placed in
                ' StrCls_StartData(0).
                StrVar_Code = ClsCstStr.NSDCutString(StrVar_Code, vbCrLf)
            End Using

            '必要な検索キー設定を行う
            With LOGClass_SearchArgument
                'Read種類
                .IntCls_SearchInfoNo = IntVar_MainKeyIndex

                'Read時に読み込むファイル情報クラス変数
                .Cls_FileInfo = LOGClass_FileInfo

                'ファイルインデックスに対する開始データ項目のすべての文字列（項目数はファイルクラスのIndexInfoを参照する）
                ReDim .StrCls_StartData(IntLen_StartDataNum - 1)
                ' Key values fill StrCls_StartData in the order of the chosen index's items. With
                ' one element, only the first item of that index is given.
                .StrCls_StartData(0) = StrVar_Code

            End With


            ' SetSearchArgumentInfo has to run before GetOneSearchList. The hits are then read
            ' from Cls_SearchKeyList, which is checked below for Nothing and for zero length.
            Call SetSearchArgumentInfo(LOGClass_SearchArgument, False)

            '検索実行（共通用集団）
            Call GetOneSearchList(LOGClass_SearchArgument, 0)

            ' No hits ends the method before Int64Prv_CustomerID is reset, so a search that finds
            ' nothing leaves the previous customer ID in place.
            If LOGClass_SearchArgument.Cls_SearchKeyList Is Nothing = True Then Exit Sub       '合致するデータが無い。
            If LOGClass_SearchArgument.Cls_SearchKeyList.Length = 0 Then Exit Sub       '合致するデータが無い。

            Dim Int64_RecordNo As Int64 = 0

            ' From here on, a search that has hits but no group match leaves Int64Prv_CustomerID
            ' at 0 while the text boxes keep their old contents.
            Int64Prv_CustomerID = 0

            Dim WkStr1 As String = Nothing
            Dim Wkstr2 As String = Nothing

            ' Hits are checked in list order, and the first one whose common master record belongs
            ' to the configured group wins. A hit whose record cannot be read is skipped.
            For E As Integer = 0 To LOGClass_SearchArgument.Cls_SearchKeyList.Length - 1
                Dim Index_No As Integer = 0
                Dim Rec_Data As Object = Nothing

                If ClsPub_DataFile.Read_DataFile(Rec_Data, Index_No, LOGClass_FileInfo.FileNo, LOGClass_SearchArgument.Cls_SearchKeyList(E).Int64_RecodeNo, Nothing) = False Then Continue For

                Dim Rec_LinkParentID As Int64 = 0

                ' Kind-specific customer files hold a link to the common master:
                ' Int64_LinkDataParentID is that record's number. That record is then read, so the
                ' group, code and name always come from the common master. Rec_Data is typed
                ' Object, so the member is looked up at run time.
                If Object.Equals(LOGClass_FileInfo, Cls_Customer_Common_FileInfo) = False Then

                    '得意先共通マスター以外
                    Rec_LinkParentID = Rec_Data.Int64_LinkDataParentID

                    Index_No = 0
                    Rec_Data = Nothing

                    'リンク先から検索
                    If ClsPub_DataFile.Read_DataFile(Rec_Data, Index_No, Cls_Customer_Common_FileInfo.FileNo, Rec_LinkParentID, Nothing) = False Then Continue For

                Else
                    '得意先共通マスター
                    Rec_LinkParentID = LOGClass_SearchArgument.Cls_SearchKeyList(E).Int64_RecodeNo

                End If

                ' The record is assigned to the common master type; a record of any other type
                ' throws here, and the Catch ends the whole method.
                Dim ClsLink As NSDSystemTable.NSDTbl_CustomerCommonInfo = Rec_Data

                'グループNoの一致
                If ClsLink.Int_GroupNo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerGroupNo Then

                    ' The stored ID is always a common master record number, whether it came from
                    ' the link or from the hit itself. Example: a type C hit 120 linking to parent
                    ' 45 in group 3, with CSV group 3, stores 45.
                    Int64_RecordNo = Rec_LinkParentID

                    WkStr1 = ClsLink.Str_No
                    Wkstr2 = ClsLink.Str_RName

                    Exit For
                End If

                ClsLink = Nothing

            Next

            ' 0 serves as the not-found mark, so a matched record number of 0 would also be
            ' treated as no match.
            If Int64_RecordNo = 0 Then Exit Sub       '合致するデータが無い。

            ' The code goes to Text, while the record number goes to Tag, Int64Prv_CustomerID and
            ' the GeneralStyleNo record number, keeping all three equal. GeneralStyleNo must hold
            ' an NSD_PG_TextBoxGeneralStyleNo, or CType throws.
            With ClsRef_DKind.Cls_TextBoxCustomer
                .SetTextBox.Text = WkStr1
                .SetTextBox.Tag = Int64_RecordNo
                Int64Prv_CustomerID = Int64_RecordNo
                CType(.GeneralStyleNo, NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = Int64_RecordNo
            End With

            ' Called after both Text and Tag are set, and before the name box is filled.
            TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBoxCustomer)


            ' The name box gets only the text; its Tag is left as it was.
            With ClsRef_DKind.Cls_TextBoxCustomerName
                .SetTextBox.Text = Wkstr2
            End With

            TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBoxCustomerName)
        Catch ex As Exception
            '処理なし
        Finally


        End Try


    End Sub

    ''' <summary>得意先（貸出用）と顧客登録用（納品書用）を結びつける</summary>
    ''' <param name="ClsRef_DKind">伝票種類情報クラス変数ClsRef</param>
    ''' <param name="Cls_Item"></param>
    Private Function Connect_Customer_Kashi(ByRef ClsRef_DKind As NSD_DenpyouKindCtrlInfo _
                             , ByVal Cls_Item As NSD_DDI_DCI_Item _
                                            , ByVal StrVal_SearchData As String) As Boolean
        ' Returns True only when the lookup finds a common master record in the configured group
        ' and writes its code. Every other path, including a caught exception, returns the default
        ' False. When nothing is found, the fallback after EndFunction still writes the raw search
        ' text, either into a box or into the labels linked to a box, depending on the header
        ' control index.
        Try
            Dim IntVar_FindGet As Boolean = False

            Dim Int_Ctrl_No As Integer = ClsRef_DKind.Get_DenpyouHeaderKind()   'テキストボックスコントロールリストの制御番号
            Dim Tbl_No As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou    'テーブル区分番号
            ' Item position used first to read the search text, while it is still 0, and later
            ' reassigned by header control index for writing.
            Dim Int_CutNum As Integer = 0                                   'テーブル制御の項目順番
            Dim Tbl_CtrIndex As NSDSystemTableWrite.NSDTableItemIndexInfo   'テーブルコントロール情報

            'テーブルコントロール情報を取得
            Tbl_CtrIndex = ClsPub_SystemTableWrite.TableCtrlIndex(Tbl_No, Int_Ctrl_No)

            '得意先ファイル
            Dim LOGClass_FileInfo As NSD_DataFileInfo = Nothing

            'Read処理などで呼び出し動作を指定する情報クラス
            Dim LOGClass_SearchArgument As New NSD_PG_SetSearchArgumentInfo


            Const IntLen_StartDataNum As Integer = 1                        'セットするパラメータ数（最低 = 1である。初期値１）

            Dim WkStr As String = Nothing

            '貸出の得意先コード
            Dim IntVar_MainKeyIndex As Integer = 0                          '検索条件にする項目の順番を指定する変数(項目の順番は、NSD_PG_SetSearchArgumentInfoのStrCls_StartData等の順番)

            Dim inttextboxindex As Integer


            '貸出番号からの得意先参照
            Select Case ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Kashi

                ' Only Style_NotGet and Style_MiseBetu are handled; any other setting leaves the
                ' file info Nothing and the key index 0.
                Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet
                    '取り込まない。
                    GoTo EndFunction

                ' Lending searches the common master directly with key 6, so each hit is itself
                ' the customer record and no link is followed.
                Case NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu

                    'ファイル情報をコード１に設定
                    IntVar_MainKeyIndex = 6
                    LOGClass_FileInfo = Cls_Customer_Common_FileInfo

            End Select

            ' With no search data, the text comes from item 0 of the control list, since
            ' Int_CutNum is still 0 here.
            If String.IsNullOrEmpty(StrVal_SearchData) = True Then
                'テキストボックスの内容を検索
                inttextboxindex = Tbl_CtrIndex.Items(Int_CutNum)
                WkStr = ClsRef_DKind.Cls_TextBox(inttextboxindex).SetTextBox.Text
            Else
                'テキストボックスの内容を検索
                WkStr = StrVal_SearchData
            End If

            If String.IsNullOrEmpty(WkStr) = False Then
                WkStr = WkStr.Trim
            End If


            'スキャナ情報を取り込む
            Using ClsCstStr As New NSDClass.NSD_StringInfo
                WkStr = ClsCstStr.NSDCutString(WkStr, vbCrLf)
            End Using


            '必要な検索キー設定を行う
            With LOGClass_SearchArgument
                'Read種類
                .IntCls_SearchInfoNo = IntVar_MainKeyIndex

                'Read時に読み込むファイル情報クラス変数
                .Cls_FileInfo = LOGClass_FileInfo

                'ファイルインデックスに対する開始データ項目のすべての文字列（項目数はファイルクラスのIndexInfoを参照する）
                ReDim .StrCls_StartData(IntLen_StartDataNum - 1)
                .StrCls_StartData(0) = WkStr

            End With


            Call SetSearchArgumentInfo(LOGClass_SearchArgument, False)

            '検索実行（共通用集団）
            Call GetOneSearchList(LOGClass_SearchArgument, 0)

            ' No hits jumps to EndFunction with IntVar_FindGet still False, so the fallback path
            ' runs.
            If LOGClass_SearchArgument.Cls_SearchKeyList Is Nothing = True Then GoTo EndFunction       '合致するデータが無い。
            If LOGClass_SearchArgument.Cls_SearchKeyList.Length = 0 Then GoTo EndFunction       '合致するデータが無い。

            Dim Int64_RecordNo As Int64 = 0

            Dim WkStr1 As String = Nothing
            Dim WkStr2 As String = Nothing
            ' Uses the same first-group-match rule as Connect_Customer, but stores the hit's own
            ' record number. With the common master as the searched file, that is the same record
            ' as ClsLink.
            For E As Integer = 0 To LOGClass_SearchArgument.Cls_SearchKeyList.Length - 1

                Dim Index_No As Integer = 0
                Dim Rec_Data As Object = Nothing
                Dim Rec_LinkParentID As Int64

                If ClsPub_DataFile.Read_DataFile(Rec_Data, Index_No, LOGClass_FileInfo.FileNo, LOGClass_SearchArgument.Cls_SearchKeyList(E).Int64_RecodeNo, Nothing) = False Then Continue For

                If Object.Equals(LOGClass_FileInfo, Cls_Customer_Common_FileInfo) = False Then

                    '得意先共通マスター以外
                    Rec_LinkParentID = Rec_Data.Int64_LinkDataParentID

                    Index_No = 0
                    Rec_Data = Nothing

                    'リンク先から検索
                    If ClsPub_DataFile.Read_DataFile(Rec_Data, Index_No, Cls_Customer_Common_FileInfo.FileNo, Rec_LinkParentID, Nothing) = False Then Continue For

                End If

                Dim ClsLink As NSDSystemTable.NSDTbl_CustomerCommonInfo = Rec_Data


                'グループNoの一致
                If ClsLink.Int_GroupNo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerGroupNo Then

                    ' Example: hits 30 (group 2) and 31 (group 1) with CSV group 1. Hit 30 is
                    ' skipped, 31 is taken, and the loop ends.
                    Int64_RecordNo = LOGClass_SearchArgument.Cls_SearchKeyList(E).Int64_RecodeNo

                    WkStr1 = ClsLink.Str_No
                    WkStr2 = ClsLink.Str_RName

                    Exit For
                End If

                ClsLink = Nothing

            Next

            ' Unlike Connect_Customer, this never sets Int64Prv_CustomerID. The record number is
            ' kept only in the target box's Tag and GeneralStyleNo.
            If Int64_RecordNo = 0 Then GoTo EndFunction     '合致するデータが無い。
            '得意先コード検索をする場合
            Select Case Cls_Item.HeaderStyleCtrlIndex
                Case 46
                    Int_CutNum = 1

                Case 49
                    Int_CutNum = 11

                Case 52
                    Int_CutNum = 12

                Case 55
                    Int_CutNum = 13

                Case 60
                    Int_CutNum = 14

            End Select

            'テキストボックスの内容を検索
            Dim TextBox_SetIndex As Integer
            TextBox_SetIndex = Tbl_CtrIndex.Items(Int_CutNum)
            With ClsRef_DKind.Cls_TextBox(TextBox_SetIndex)
                .SetTextBox.Text = WkStr1
                .SetTextBox.Tag = Int64_RecordNo
                CType(.GeneralStyleNo, NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = Int64_RecordNo

                ' Marks the lookup as done. After the return value is set, execution falls through
                ' to EndFunction, and this flag makes it skip the fallback.
                IntVar_FindGet = True
            End With
            'lostfocus
            TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(TextBox_SetIndex))
            ' Only index 46 also fills item 2 and the header customer name box with the name; the
            ' other indexes write only the code.
            Select Case Cls_Item.HeaderStyleCtrlIndex
                Case 46

                    TextBox_SetIndex = Tbl_CtrIndex.Items(2)
                    With ClsRef_DKind.Cls_TextBox(TextBox_SetIndex)
                        .SetTextBox.Text = WkStr2
                        .SetTextBox.Tag = Int64_RecordNo
                        CType(.GeneralStyleNo, NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = Int64_RecordNo
                    End With
                    'lostfocus
                    TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(TextBox_SetIndex))

                    With ClsRef_DKind.Cls_TextBoxCustomerName
                        .SetTextBox.Text = WkStr2
                    End With
                    'lostfocus
                    TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBoxCustomerName)

            End Select
            ' Only a customer found in the master is reported as taken.
            Connect_Customer_Kashi = True


' Reached by GoTo on Style_NotGet, on no hits or on no group match, and by falling through after a
' match; the IntVar_FindGet check tells the two apart.
EndFunction:
            '得意先コードからName項目へセットする。
            If IntVar_FindGet = False Then

                Dim IntVar_TelFlag As Boolean = False           '電話番号で検索に来たフラグ
                Dim IntVar_AddressFlag As Boolean = False           '住所１で検索に来たフラグ

                ' Phone indexes 46, 49, 52, 55 and 60 and address indexes 48, 51, 54 and 59 map to
                ' items 1, 11, 12, 13 and 14. Each address index shares its item with the phone
                ' index one above it, so 48 and 49 both use item 11.
                Select Case Cls_Item.HeaderStyleCtrlIndex
                    Case 46
                        Int_CutNum = 1
                        IntVar_TelFlag = True

                    Case 49
                        Int_CutNum = 11
                        IntVar_TelFlag = True

                    Case 52
                        Int_CutNum = 12
                        IntVar_TelFlag = True

                    Case 55
                        Int_CutNum = 13
                        IntVar_TelFlag = True

                    Case 60
                        Int_CutNum = 14
                        IntVar_TelFlag = True

                    Case 48
                        Int_CutNum = 11
                        IntVar_AddressFlag = True

                    Case 51
                        Int_CutNum = 12
                        IntVar_AddressFlag = True

                    Case 54
                        Int_CutNum = 13
                        IntVar_AddressFlag = True

                    Case 59
                        Int_CutNum = 14
                        IntVar_AddressFlag = True

                    ' Listed explicitly but handled the same as Case Else: no fallback write and
                    ' no lost-focus call.
                    Case 47, 50, 53, 56, 57, 58
                        GoTo NextCtrl

                    Case Else
                        GoTo NextCtrl

                End Select

                'テキストボックスの内容を検索
                Dim IntVar_SetIndex As Integer

                IntVar_SetIndex = Tbl_CtrIndex.Items(Int_CutNum)
                With ClsRef_DKind.Cls_TextBox(IntVar_SetIndex)
                    ' The phone fallback writes StrVal_SearchData as passed, not the trimmed and
                    ' cut WkStr.
                    If IntVar_TelFlag = True Then .SetTextBox.Text = StrVal_SearchData
                    ' The address fallback leaves the box's own text alone and writes the search
                    ' text into each label linked to it through SetLinkInfoObject. A box with no
                    ' link object or no label list gets no text but still gets the lost-focus
                    ' call.
                    If IntVar_AddressFlag = True AndAlso .SetLinkInfoObject IsNot Nothing Then
                        Dim fi As NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo = .SetLinkInfoObject
                        If fi.Cls_LinkLabelList IsNot Nothing Then
                            For E As Integer = 0 To fi.Cls_LinkLabelList.Count - 1
                                Dim ClsLink As NSD_PG_CtrlInfo.NSD_PG_LINK_LABEL_INFO = fi.Cls_LinkLabelList.Item(E)
                                ClsLink.Label.Text = StrVal_SearchData
                                ClsLink = Nothing
                            Next
                        End If
                        fi = Nothing
                    End If

                    ' This flag is local and the NextCtrl label follows, so setting it here does
                    ' not change the False return value.
                    IntVar_FindGet = True
                End With
                'lostfocus
                TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(IntVar_SetIndex))
            End If


NextCtrl:

        Catch ex As Exception
            '処理なし
        Finally

        End Try

    End Function

#End Region


End Class
