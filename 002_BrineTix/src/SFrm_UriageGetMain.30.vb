' Fills the header text boxes of the Tbl_UriageDenpyou form sections from customer and
' delivery-destination data. SetControl_TextValue does every write: for a box whose field is
' Style_SetIDValue it treats the string as a record ID, reads that record from the linked table
' through the shared Mdl_Common data file, and shows one of its fields plus any matching link
' labels; any other box gets the string as it is. The type-specific SetControl_CustomerInfo_*
' routines each walk a fixed list of items. For each item they map an enum value to a box index
' through get_TableCtrlIndex for their header section, write it, and then run
' TextBox_LostFocus_Sub on that box. SetControl_CustomerInfo_Gyousai_Otodokesaki reads one
' delivery-destination record by ID and writes its code, name and address into Cls_NowDenpyouKind.
' Every routine swallows its own exceptions and returns nothing, so a failure shows only as boxes
' left unwritten.
Option Explicit On

Imports CYRIBEXCtrl
Imports NSDC_Customer
Imports CYRIBEXDataFile
Imports NSDD_Ctrl
Imports NSDG_Goods
Imports CYRIBEXSystemTable
Imports CYRIBEXSystemTableWrite
Imports CYRIBEX_DenpyoDataInfo

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '*-------------------------------------------------------------------------------
    '   機能：指定の明細フィールドの文字列を設定する
    ' 
    '   パラメタ：ClsRef_DKind		：[IN]伝票種類クラス
    ' 　			        IntVal_SetIndex     ：[IN]設定するテキストボックスのインデックス
    '   　          StrVal_SetData      ：[IN]設定するデータ
    ' 
    '   戻り値：なし
    '   機能説明：指定の明細フィールドに指定の文字列を設定する
    '*-------------------------------------------------------------------------------
    Private Sub SetControl_TextValue(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo,
                                     ByVal IntVal_SetIndex As Integer, ByVal StrVal_SetData As String)

        ' The outer Try catches everything and does nothing with it. If the index is out of range,
        ' the SetObject cast fails, a reflected field is missing or the read throws, the method
        ' simply returns, and the box keeps whatever it showed before. Callers cannot tell a
        ' failed write from a successful one.
        Try
            '----------------------------------------------------------------------
            '   フィールド定義情報クラス（テーブルフィールド項目の通常入力情報）
            '
            '   （構造体方式⇒クラス変換　2010/11/15）
            '----------------------------------------------------------------------
            Dim Cls_FieldInfo As CYRIBEXSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

            '----------------------------------------------------------------------
            '   納品伝票情報：テキストボックス
            '----------------------------------------------------------------------
            Dim Cls_TextBox As NSDCtrl.NSDTextBox = Nothing

            '----------------------------------------------------------------------
            '   変換バッファ
            '----------------------------------------------------------------------
            Dim Int_ID As Long = 0

            ' Obj_Data receives the record read from the linked data file. Its runtime type
            ' depends on which file is read, so its fields are only reached by name through
            ' reflection further down.
            Dim Obj_Data As Object = Nothing
            Dim Int_Cnt As Integer = 0
            Dim ENu_File_No As NSDDataFile.NSD_FILE_NO = Nothing

            Dim Str_Value As String = Nothing

            ' Cls_Link_Info and Cls_Link_Label_Info2 are filled only when the box carries
            ' link-label information. They let one ID lookup also update the labels that show
            ' other fields of the same record.
            Dim Cls_Link_Info As NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo = Nothing
            Dim Cls_Link_Label_Info2 As NSD_PG_CtrlInfo.NSD_PG_LINK_LABEL_INFO = Nothing
            Dim Int_Cnt2 As Integer = 0
            '----------------------------------------------------------------------

            Cls_TextBox = ClsRef_DKind.Cls_TextBox(IntVal_SetIndex)
            ' SetObject must be a CYRIBEX_PG_Text_DenpyoInfo. With any other type DirectCast
            ' throws and the box is left unchanged.
            Cls_FieldInfo = DirectCast(Cls_TextBox.SetObject, SFrm_UriageGetMain.NSD_PG_Text_DenpyoInfo).Cls_FieldInfo

            ' Only the Style_SetIDValue input style triggers a table lookup. Every other style
            ' falls to Case Else and shows StrVal_SetData unchanged.
            Select Case Cls_FieldInfo.Int_Specially_InputStyle
                Case CYRIBEXSystemTableWrite.NSD_INPUT_SPECIALLY_STYLE.Style_SetIDValue

                    'リンクテーブルの内容取得

                    '------------------------------------------------------------------
                    'ID値として取得している場合
                    '	⇒リンクしているテーブルからIDを取り出して表示する
                    '------------------------------------------------------------------
                    Obj_Data = Nothing
                    ' Int_ID is reset to 0 here, so a string that fails the numeric test below is
                    ' handled as ID 0.
                    Int_ID = 0

                    ' IsNumeric accepts signs and decimals, and CLng rounds to the nearest even
                    ' whole number. For example, "12" gives 12, "2.5" gives 2, "0.4" gives 0, and
                    ' "" or "abc" leave 0. A value too large for Long makes CLng throw, which the
                    ' outer Try swallows.
                    If IsNumeric(StrVal_SetData) = True Then
                        Int_ID = CLng(StrVal_SetData)
                    End If

                    ' An ID of 0 (empty, non-numeric or rounding to zero) does not look anything
                    ' up. InitCtrol_TextBoxValue resets the box instead. A negative value such as
                    ' "-3" is non-zero and still goes to the lookup.
                    If Int_ID = 0 Then
                        '空マスタへのリンク
                        InitCtrol_TextBoxValue(ClsRef_DKind.Cls_TextBox(IntVal_SetIndex))
                    Else
                        '通常マスタへのリンク

                        '対象テーブルデータ検索
                        Int_Cnt = 0

                        ' UseTableName is indexed by the field's link table number. Its entry must
                        ' be an NSD_DataFileInfoName, and its FileNo tells Read_DataFile which
                        ' data file holds the linked records.
                        ENu_File_No = (DirectCast(Mdl_Common.ClsPub_DataFile.UseTableName.Item(Cls_FieldInfo.Int_LinkTableNo), NSDDataFile.NSD_DataFileInfoName).FileNo)

                        ' The record is read by ID. When Read_DataFile returns False the empty
                        ' Else branch runs, so neither the box nor its labels change for an ID
                        ' that is not found.
                        If Mdl_Common.ClsPub_DataFile.Read_DataFile(Obj_Data, Int_Cnt, ENu_File_No, Int_ID, Nothing) = True Then
                            ' Tag keeps the numeric ID while Text shows the name. Tag is set
                            ' after Text, so if the field lookup below throws, both keep their
                            ' old values.
                            Str_Value = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldName(Cls_FieldInfo.Int_LinkTableNo, Cls_FieldInfo.Str_LinkFieldNo, -1)
                            ' GetTableFieldName turns the link field number into a field name.
                            ' That name is looked up on the record's runtime type, and the field's
                            ' value becomes the text. If the record type has no field of that
                            ' name, GetField gives Nothing and GetValue throws, so the outer Try
                            ' ends the call before Text or Tag is written.
                            Cls_TextBox.SetTextBox.Text = CStr(Obj_Data.GetType.GetField(Str_Value).GetValue(Obj_Data))
                            Cls_TextBox.SetTextBox.Tag = Int_ID

                            '----------------------------------------------------------------------
                            '   リンク結果を表示
                            '----------------------------------------------------------------------
                            If Cls_TextBox.SetLinkInfoObject Is Nothing = False Then
                                ' Link-label information is used only when it is an
                                ' NSD_PG_Text_LinkInfo. Any other object stored there is ignored,
                                ' and only the box text is updated.
                                If TypeOf (Cls_TextBox.SetLinkInfoObject) Is NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo Then
                                    Cls_Link_Info = Cls_TextBox.SetLinkInfoObject

                                    If Cls_Link_Info.Cls_LinkLabelList Is Nothing = False Then
                                        ' The loop walks every entry of Cls_LinkLabelList and
                                        ' skips Nothing entries. An empty list simply does no
                                        ' passes.
                                        For Int_Cnt2 = 0 To Cls_Link_Info.Cls_LinkLabelList.Count - 1
                                            If Cls_Link_Info.Cls_LinkLabelList(Int_Cnt2) Is Nothing = False Then
                                                Cls_Link_Label_Info2 = DirectCast(Cls_Link_Info.Cls_LinkLabelList(Int_Cnt2), NSD_PG_CtrlInfo.NSD_PG_LINK_LABEL_INFO)

                                                ' A label is filled only when it points at the same
                                                ' table as this field. Obj_Data holds a record of
                                                ' that table alone, so labels bound to other tables
                                                ' keep their text.
                                                If Cls_Link_Label_Info2.LinkTableNo = Cls_FieldInfo.Int_LinkTableNo Then
                                                    Dim Str_Text As String = Nothing
                                                    Str_Value = Nothing

                                                    ' This inner Try isolates each label. A missing
                                                    ' LinkFieldName on the record affects only that
                                                    ' label, and the remaining labels in the list are
                                                    ' still processed.
                                                    Try
                                                        Str_Value = CStr(Obj_Data.GetType.GetField(Cls_Link_Label_Info2.LinkFieldName).GetValue(Obj_Data))
                                                    Catch ex As Exception

                                                    End Try

                                                    ' After a failed reflection Str_Value is still
                                                    ' Nothing, so the label is assigned Nothing rather
                                                    ' than keeping its previous text.
                                                    Cls_Link_Label_Info2.Label.Text = Str_Value
                                                End If
                                            End If
                                        Next Int_Cnt2
                                    End If
                                End If
                            End If
                            '----------------------------------------------------------------------
                        Else

                        End If
                    End If

                Case Else
                    ' The string is written exactly as given. No numeric check or lookup happens
                    ' here, and Tag is left alone.
                    Cls_TextBox.SetTextBox.Text = StrVal_SetData
            End Select

            ' Only the local reference is dropped. The text box itself stays owned by
            ' ClsRef_DKind.
            Cls_TextBox = Nothing
        Catch ex As Exception

        End Try

    End Sub

    '*-------------------------------------------------------------------------------
    '   機能：納品先データを取得する
    ' 
    '   パラメタ：IntVal_ID   ：[IN]納品先ＩＤ
    '   　
    '   戻り値：なし
    '*-------------------------------------------------------------------------------
    Private Sub SetControl_CustomerInfo_Gyousai_Otodokesaki(ByVal IntVal_ID As Long)

        ' The record ID is used directly as the Tbl_Otodokeinfo key. When the record is missing,
        ' or any step throws, none of the three boxes is written, because every write happens
        ' after the read and the cast.
        Try
            Dim Cls_FileInfo As NSDDataFile.NSD_DataFileInfo = Nothing
            Dim Obj_Data As Object = Nothing
            Dim Int_Cnt As Integer = 0
            Dim Int_ID As Long = 0
            Dim Cls_TableInfo As CYRIBEXSystemTableWrite.NSDTableItemIndexInfo = Nothing
            Dim Int_SetIndex As Integer = 0
            Dim Str_SetVal As String = Nothing
            Dim Enm_ItemName As CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex = Nothing

            Obj_Data = Nothing
            ' GetFileInfo supplies the file number of the delivery-destination table, which
            ' Read_DataFile needs to locate the record.
            Cls_FileInfo = Mdl_Common.ClsPub_DataFile.GetFileInfo(NSDDataFile.NSD_FILE_NO.Tbl_Otodokeinfo)
            Int_Cnt = 0
            Int_ID = IntVal_ID
            ' Read_DataFile fills Obj_Data with the record whose ID is Int_ID. Its True result is
            ' the only path that writes to the form.
            If Mdl_Common.ClsPub_DataFile.Read_DataFile(Obj_Data, Int_Cnt, Cls_FileInfo.FileNo, Int_ID, Nothing) = True Then
                '----------------------------------------------------------------------
                '   マスタデータエリア
                '----------------------------------------------------------------------
                Cls_TableInfo = Mdl_Common.ClsPub_SystemTableWrite.get_TableCtrlIndex(CYRIBEXSystemTable.TableNo.Tbl_UriageDenpyou, CInt(CYRIBEXSystemTableWrite.NSD_Uriage_Denpyou_Head_Index.Type_GyousaiInfo))

                ' This starting value is never used to look up a box. Each of the three writes
                ' below assigns its own item first.
                Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_JisyaDenpyouNo

                Int_SetIndex = 0
                Str_SetVal = Nothing

                ' The record must be an NSDTbl_OtodokeInfo. Any other type makes DirectCast throw
                ' before the first write, so the outer Try returns with no box changed.
                Dim Cls_Data As NSDSystemTable.NSDTbl_OtodokeInfo = DirectCast(Obj_Data, NSDSystemTable.NSDTbl_OtodokeInfo)

                '納品先
                Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_OtodokesakiCode
                ' The code box receives the ID as decimal text; for example, ID 57 becomes "57".
                ' If that box is Style_SetIDValue, SetControl_TextValue resolves "57" through its
                ' own link table. Otherwise the digits are shown as they are.
                Str_SetVal = CStr(Int_ID)
                Int_SetIndex = Cls_TableInfo.Items(CInt(Enm_ItemName))
                ' These writes target the form's Cls_NowDenpyouKind instead of a parameter. Unlike
                ' the SetControl_CustomerInfo_* routines, TextBox_LostFocus_Sub is not run on the
                ' boxes written here.
                SetControl_TextValue(Cls_NowDenpyouKind, Int_SetIndex, Str_SetVal)

                Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_OtodokesakiName
                ' Name and address are copied from the record as they are. They go to the same
                ' Gyousai header boxes that SetControl_CustomerInfo_Gyousai fills from customer
                ' data.
                Str_SetVal = Cls_Data.Str_Name
                Int_SetIndex = Cls_TableInfo.Items(CInt(Enm_ItemName))
                SetControl_TextValue(Cls_NowDenpyouKind, Int_SetIndex, Str_SetVal)

                Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_OtodokesakiAddress
                Str_SetVal = Cls_Data.Str_Address
                Int_SetIndex = Cls_TableInfo.Items(CInt(Enm_ItemName))
                SetControl_TextValue(Cls_NowDenpyouKind, Int_SetIndex, Str_SetVal)

                Cls_Data = Nothing

            Else

            End If

        Catch ex As Exception

        End Try


    End Sub


    '*-------------------------------------------------------------------------------
    '   機能：すべてのコントロールに送信顧客情報を設定する
    ' 
    '   パラメタ：ClsRef_DKind   ：[IN]伝票種類クラス
    '   　          ClsVal_CustomerInfo ：[IN]顧客情報
    '   戻り値：なし
    '   機能説明：指定されたコントロールに送信顧客情報を設定する
    '*-------------------------------------------------------------------------------
    Private Sub SetControl_CustomerInfo_Gyousai(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal ClsVal_CustomerInfo As NSDSystemTable.NSDTbl_CustomerGyousaiInfo)

        ' Exceptions from SetControl_TextValue are already swallowed inside it. An exception
        ' thrown here, from the index lookup, the box indexer or TextBox_LostFocus_Sub, ends the
        ' loop at that item, leaving earlier items written and later ones untouched.
        Try
            '----------------------------------------------------------------------------
            '   その他のテーブル情報
            '----------------------------------------------------------------------------
            Dim Cls_TableInfo As CYRIBEXSystemTableWrite.NSDTableItemIndexInfo = Nothing

            Dim Int_Cnt As Integer = 0
            Dim IntTmp_SetIndex As Integer = 0
            Dim Enm_ItemName As CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex = Nothing
            Dim Cls_Data As NSDSystemTable.NSDTbl_CustomerGyousaiInfo = Nothing

            ' The Type_GyousaiInfo section of the Tbl_UriageDenpyou index table maps each
            ' NSD_Uriage_Header_Gyousai_Info_TextIndex item to its position in
            ' ClsRef_DKind.Cls_TextBox.
            Cls_TableInfo = Mdl_Common.ClsPub_SystemTableWrite.get_TableCtrlIndex(CYRIBEXSystemTable.TableNo.Tbl_UriageDenpyou, CInt(CYRIBEXSystemTableWrite.NSD_Uriage_Denpyou_Head_Index.Type_GyousaiInfo))

            Int_Cnt = 0
            IntTmp_SetIndex = 0
            ' This starting item is never used: every loop pass either assigns its own item or
            ' leaves the loop first.
            Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_JisyaDenpyouNo
            Cls_Data = ClsVal_CustomerInfo
            ' A Nothing customer is replaced by a new empty instance. All ten items are still
            ' written, each taking whatever default that instance holds, so old customer values do
            ' not stay on screen.
            If Cls_Data Is Nothing = True Then
                Cls_Data = New NSDSystemTable.NSDTbl_CustomerGyousaiInfo
            End If

            ' Int_Cnt selects one item per pass, and Case Else ends the loop. Cases 0 to 9 mean
            ' exactly ten boxes are written, in case order. A new item needs a new case number
            ' before Case Else.
            Do
                Dim Str_SetVal As String = Nothing

                Select Case Int_Cnt

                    Case 0

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_TokuisakiName
                        Str_SetVal = Cls_Data.Str_Name
                    '----------------------------------------------------------------------
                    Case 1

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_OtodokesakiCode
                        Str_SetVal = Cls_Data.Str_OtodokeCode
                    '----------------------------------------------------------------------
                    Case 2

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_OtodokesakiName
                        Str_SetVal = Cls_Data.Str_OtodokeName
                    Case 3
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_OtodokesakiAddress
                        Str_SetVal = Cls_Data.Str_OtodokeAddress
                    Case 4

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_TorihikisakiName
                        Str_SetVal = Cls_Data.Str_TName
                    Case 5

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_TorihikisakiKbun
                        Str_SetVal = Cls_Data.Str_TKbn

                    Case 6

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_BunruiCode
                        Str_SetVal = Cls_Data.Str_BunruiCode
                    Case 7

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_DenpyouKbn
                        Str_SetVal = Cls_Data.Str_DenpyouKbn
                    Case 8

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_TorihikisakiCode
                        Str_SetVal = Cls_Data.Str_TCode
                    Case 9

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Gyousai_Info_TextIndex.Txt_MeisaiBikou
                        Str_SetVal = Cls_Data.Str_MeisaiBikou

                    Case Else

                        Exit Do

                End Select

                '他コントロールへの設定
                IntTmp_SetIndex = Cls_TableInfo.Items(CInt(Enm_ItemName))
                ' Each item is written and then has TextBox_LostFocus_Sub run on the same box
                ' before the next item is set. The processing of box N therefore runs while boxes
                ' after N still hold their earlier contents.
                SetControl_TextValue(ClsRef_DKind, IntTmp_SetIndex, Str_SetVal)
                ' The box is fetched again by the same index used for the write, so the follow-up
                ' always acts on the box that was just filled.
                TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(IntTmp_SetIndex))
                '----------------------------------------------------------------------

                Int_Cnt = Int_Cnt + 1
            Loop
        Catch ex As Exception

        End Try

    End Sub
    '*-------------------------------------------------------------------------------
    '   機能：すべてのコントロールに送信顧客情報を設定する
    ' 
    '   パラメタ：ClsRef_DKind   ：[IN]伝票種類クラス
    '   　          ClsVal_CustomerInfo ：[IN]顧客情報
    '   戻り値：なし
    '   機能説明：指定されたコントロールに送信顧客情報を設定する
    '*-------------------------------------------------------------------------------
    Private Sub SetControl_CustomerInfo_Type_C(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal ClsVal_CustomerInfo As NSDSystemTable.NSDTbl_CustomerTypeCInfo)

        ' Works like SetControl_CustomerInfo_Gyousai, but uses the Type_C_Info section of the
        ' index table and the NSD_Uriage_Header_TypeC_Info_TextIndex items.
        Try
            '----------------------------------------------------------------------------
            '   その他のテーブル情報
            '----------------------------------------------------------------------------
            Dim Cls_TableInfo As CYRIBEXSystemTableWrite.NSDTableItemIndexInfo = Nothing

            Dim Int_Cnt As Integer = 0
            Dim IntTmp_SetIndex As Integer = 0
            Dim Enm_ItemName As CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeC_Info_TextIndex = Nothing
            Dim Cls_Data As NSDSystemTable.NSDTbl_CustomerTypeCInfo = Nothing

            '----------------------------------------------------------------------------
            '   テーブル制御情報の取得
            '----------------------------------------------------------------------------
            Cls_TableInfo = Mdl_Common.ClsPub_SystemTableWrite.get_TableCtrlIndex(CYRIBEXSystemTable.TableNo.Tbl_UriageDenpyou, CInt(CYRIBEXSystemTableWrite.NSD_Uriage_Denpyou_Head_Index.Type_C_Info))

            '----------------------------------------------------------------------------
            '   コントロールインデックス制御
            '----------------------------------------------------------------------------
            Int_Cnt = 0
            IntTmp_SetIndex = 0

            ' Only a placeholder; the loop sets its own item on every pass that writes.
            Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeC_Info_TextIndex.Txt_JisyaDenpyouNo
            Cls_Data = ClsVal_CustomerInfo
            ' With no customer given, a fresh NSDTbl_CustomerTypeCInfo is used, so the four boxes
            ' are overwritten with its defaults rather than left as they were.
            If Cls_Data Is Nothing = True Then
                Cls_Data = New NSDSystemTable.NSDTbl_CustomerTypeCInfo
            End If

            ' Cases 0 to 3 give four items: name, the T name, and the two Bunrui codes A and B.
            ' Case 4 reaches Case Else and stops the loop.
            Do
                Dim Str_SetVal As String = Nothing

                Select Case Int_Cnt

                    Case 0

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeC_Info_TextIndex.Txt_TokuisakiName
                        Str_SetVal = Cls_Data.Str_Name
                    Case 1

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeC_Info_TextIndex.Txt_TorihikisakiName
                        Str_SetVal = Cls_Data.Str_TName
                    Case 2

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeC_Info_TextIndex.Txt_BunruiCodeA
                        Str_SetVal = Cls_Data.Str_BunruiCodeA
                    Case 3

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeC_Info_TextIndex.Txt_BunruiCodeB
                        Str_SetVal = Cls_Data.Str_BunruiCodeB
                    Case Else

                        Exit Do

                End Select

                '他コントロールへの設定

                IntTmp_SetIndex = Cls_TableInfo.Items(CInt(Enm_ItemName))

                ' The index from the Type_C_Info section selects the box. If the section has no
                ' entry for an item, the lookup can throw, and the outer Try then ends the loop
                ' with later items unwritten.
                SetControl_TextValue(ClsRef_DKind, IntTmp_SetIndex, Str_SetVal)
                ' Each box gets its TextBox_LostFocus_Sub pass right after its own write, so the
                ' four follow-ups run in case order.
                TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(IntTmp_SetIndex))

                Int_Cnt = Int_Cnt + 1
            Loop
        Catch ex As Exception

        End Try

    End Sub
    '*-------------------------------------------------------------------------------
    '   機能：すべてのコントロールに送信顧客情報を設定する
    ' 
    '   パラメタ：ClsRef_DKind   ：[IN]伝票種類クラス
    '   　          ClsVal_CustomerInfo ：[IN]顧客情報
    '   戻り値：なし
    '   機能説明：指定されたコントロールに送信顧客情報を設定する
    '*-------------------------------------------------------------------------------
    Private Sub SetControl_CustomerInfo_Type_E(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal ClsVal_CustomerInfo As NSDSystemTable.NSDTbl_CustomerTypeEInfo)

        ' Same pattern as the other customer routines, but uses the Type_E_Info section. Its ten
        ' items run from case 0 to case 9.
        Try
            '----------------------------------------------------------------------------
            '   その他のテーブル情報
            '----------------------------------------------------------------------------
            Dim Cls_TableInfo As CYRIBEXSystemTableWrite.NSDTableItemIndexInfo = Nothing

            Dim Int_Cnt As Integer = 0
            Dim IntTmp_SetIndex As Integer = 0
            Dim Enm_ItemName As CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex = Nothing
            Dim Cls_Data As NSDSystemTable.NSDTbl_CustomerTypeEInfo = Nothing

            '----------------------------------------------------------------------------
            '   テーブル制御情報の取得
            '----------------------------------------------------------------------------
            Cls_TableInfo = Mdl_Common.ClsPub_SystemTableWrite.get_TableCtrlIndex(CYRIBEXSystemTable.TableNo.Tbl_UriageDenpyou, CInt(CYRIBEXSystemTableWrite.NSD_Uriage_Denpyou_Head_Index.Type_E_Info))

            '----------------------------------------------------------------------------
            '   コントロールインデックス制御
            '----------------------------------------------------------------------------
            Int_Cnt = 0
            IntTmp_SetIndex = 0

            Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_JisyaDenpyouNo
            Cls_Data = ClsVal_CustomerInfo
            ' A Nothing customer becomes an empty NSDTbl_CustomerTypeEInfo, so all ten Type E
            ' boxes are rewritten from defaults.
            If Cls_Data Is Nothing = True Then
                Cls_Data = New NSDSystemTable.NSDTbl_CustomerTypeEInfo
            End If

            ' Some item names differ from their properties: Txt_OderName takes Str_Hatyuusya,
            ' Txt_OderShopCode and Txt_OderShopName take the Hatyuten fields, and the
            ' Juryoukakunin boxes take the JyuryouCheck fields. Check both sides when adding or
            ' renaming a case.
            Do
                Dim Str_SetVal As String = Nothing

                Select Case Int_Cnt

                    Case 0

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_TokuisakiName
                        Str_SetVal = Cls_Data.Str_Name
                    Case 1

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_NouhinArea
                        Str_SetVal = Cls_Data.Str_NouhinArea

                    Case 2

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_TorihikisakiCode
                        Str_SetVal = Cls_Data.Str_TCode

                    Case 3

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_TorihikisakiName
                        Str_SetVal = Cls_Data.Str_TName
                    Case 4

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_OderName
                        Str_SetVal = Cls_Data.Str_Hatyuusya

                    Case 5

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_NouhinKbn
                        Str_SetVal = Cls_Data.Str_NouhinKbn
                    Case 6

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_OderShopCode
                        Str_SetVal = Cls_Data.Str_HatyutenCode

                    Case 7
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_OderShopName
                        Str_SetVal = Cls_Data.Str_HatyutenName

                    Case 8

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_JuryoukakuninCode
                        Str_SetVal = Cls_Data.Str_JyuryouCheckCode
                    Case 9

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_TypeE_Info_TextIndex.Txt_JuryoukakuninName
                        Str_SetVal = Cls_Data.Str_JyuryouCheckName
                    Case Else

                        ' Reached once Int_Cnt passes 9. This is the only normal way out of the
                        ' loop.
                        Exit Do

                End Select

                '他コントロールへの設定

                IntTmp_SetIndex = Cls_TableInfo.Items(CInt(Enm_ItemName))
                ' The box index comes from the Type_E_Info section, not from the enum value
                ' itself. An item's position in its enum therefore does not have to match its box
                ' position.
                SetControl_TextValue(ClsRef_DKind, IntTmp_SetIndex, Str_SetVal)
                ' Runs the follow-up for this box before the next case writes another, keeping
                ' write and follow-up paired for each item.
                TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(IntTmp_SetIndex))

                Int_Cnt = Int_Cnt + 1
            Loop

        Catch ex As Exception

        End Try

    End Sub

    '*-------------------------------------------------------------------------------
    '   機能：すべてのコントロールに送信顧客情報を設定する
    ' 
    '   パラメタ：ClsRef_DKind   ：[IN]伝票種類クラス
    '   　          ClsVal_CustomerInfo ：[IN]顧客情報
    '   戻り値：なし
    '   機能説明：指定されたコントロールに送信顧客情報を設定する
    '*-------------------------------------------------------------------------------
    Private Sub SetControl_CustomerInfo_Sports(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal ClsVal_CustomerInfo As NSDSystemTable.NSDTbl_CustomerSportsInfo)

        ' Uses the Type_Sports_Info section. Eight items are written, from case 0 to case 7, with
        ' the same write-then-follow-up order as the other customer routines.
        Try
            '----------------------------------------------------------------------------
            '   その他のテーブル情報
            '----------------------------------------------------------------------------
            Dim Cls_TableInfo As CYRIBEXSystemTableWrite.NSDTableItemIndexInfo = Nothing

            Dim Int_Cnt As Integer = 0
            Dim IntTmp_SetIndex As Integer = 0
            Dim Enm_ItemName As CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex = Nothing
            Dim Cls_Data As NSDSystemTable.NSDTbl_CustomerSportsInfo = Nothing

            '----------------------------------------------------------------------------
            '   テーブル制御情報の取得
            '----------------------------------------------------------------------------
            Cls_TableInfo = Mdl_Common.ClsPub_SystemTableWrite.get_TableCtrlIndex(CYRIBEXSystemTable.TableNo.Tbl_UriageDenpyou, CInt(CYRIBEXSystemTableWrite.NSD_Uriage_Denpyou_Head_Index.Type_Sports_Info))

            '----------------------------------------------------------------------------
            '   コントロールインデックス制御
            '----------------------------------------------------------------------------
            Int_Cnt = 0
            IntTmp_SetIndex = 0

            Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex.Txt_JisyaDenpyouNo
            Cls_Data = ClsVal_CustomerInfo
            ' A Nothing customer becomes a fresh NSDTbl_CustomerSportsInfo. Its Int_Denpyou_Style
            ' default is then converted to text in case 0 like any other value.
            If Cls_Data Is Nothing = True Then
                Cls_Data = New NSDSystemTable.NSDTbl_CustomerSportsInfo
            End If

            ' The order is fixed by the case numbers: sub-kind first, then name, the A title and
            ' content pair, T code and name, and the two transport items last.
            Do
                Dim Str_SetVal As String = Nothing

                Select Case Int_Cnt

                    Case 0

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex.Txt_DenpyouSubKind
                        ' The numeric style is converted to decimal text; for example, 2 becomes
                        ' "2". If the sub-kind box is Style_SetIDValue, "2" is looked up as an ID,
                        ' while "0" takes the zero branch and resets the box.
                        Str_SetVal = CStr(Cls_Data.Int_Denpyou_Style)
                    Case 1

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex.Txt_TokuisakiName
                        Str_SetVal = Cls_Data.Str_Name


                    Case 2

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex.Txt_Title_Field_A
                        Str_SetVal = Cls_Data.Str_A_Title
                    Case 3

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex.Txt_Contens_Field_A
                        Str_SetVal = Cls_Data.Str_A_Content

                    Case 4
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex.Txt_TorihikisakiCode
                        Str_SetVal = Cls_Data.Str_TCode

                    Case 5
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex.Txt_TorihikisakiName
                        Str_SetVal = Cls_Data.Str_TName

                    Case 6
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex.Txt_UnsouHouhou
                        Str_SetVal = Cls_Data.Str_UnsouHouhou
                    Case 7
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Sports_Info_TextIndex.Txt_UntinKbn
                        Str_SetVal = Cls_Data.Str_UntinKbn
                    Case Else

                        ' Exits after case 7, so exactly eight boxes are written.
                        Exit Do

                End Select

                '他コントロールへの設定

                IntTmp_SetIndex = Cls_TableInfo.Items(CInt(Enm_ItemName))
                ' Goes through SetControl_TextValue, so an ID-style box resolves the string
                ' through its link table, while any other box shows it unchanged.
                SetControl_TextValue(ClsRef_DKind, IntTmp_SetIndex, Str_SetVal)
                ' The follow-up runs on this box only after its value is in place.
                TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(IntTmp_SetIndex))

                Int_Cnt = Int_Cnt + 1
            Loop

        Catch ex As Exception

        End Try

    End Sub
    '*-------------------------------------------------------------------------------
    '   機能：すべてのコントロールにターンアラウンド情報を設定する
    ' 
    '   パラメタ：ClsRef_DKind   ：[IN]伝票種類クラス
    '   　          ClsVal_CustomerInfo ：[IN]顧客情報
    '   戻り値：なし
    '   機能説明：指定されたコントロールに送信顧客情報を設定する
    '*-------------------------------------------------------------------------------
    Private Sub SetControl_CustomerInfo_Turnaround(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal ClsVal_CustomerInfo As NSDSystemTable.NSDTbl_CustomerTurnaroundInfo)

        ' Uses the Type_Turnaround_Info section and is the longest list: twenty items, from case 0
        ' to case 19. Each is written and then followed up in case order.
        Try
            '----------------------------------------------------------------------------
            '   その他のテーブル情報
            '----------------------------------------------------------------------------
            Dim Cls_TableInfo As CYRIBEXSystemTableWrite.NSDTableItemIndexInfo = Nothing

            Dim Int_Cnt As Integer = 0
            Dim IntTmp_SetIndex As Integer = 0
            Dim Enm_ItemName As CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex = Nothing
            Dim Cls_Data As NSDSystemTable.NSDTbl_CustomerTurnaroundInfo = Nothing

            '----------------------------------------------------------------------------
            '   テーブル制御情報の取得
            '----------------------------------------------------------------------------
            Cls_TableInfo = Mdl_Common.ClsPub_SystemTableWrite.get_TableCtrlIndex(CYRIBEXSystemTable.TableNo.Tbl_UriageDenpyou, CInt(CYRIBEXSystemTableWrite.NSD_Uriage_Denpyou_Head_Index.Type_Turnaround_Info))

            '----------------------------------------------------------------------------
            '   コントロールインデックス制御
            '----------------------------------------------------------------------------
            Int_Cnt = 0
            IntTmp_SetIndex = 0

            Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_JisyaDenpyouNo
            Cls_Data = ClsVal_CustomerInfo
            ' Without input, a new NSDTbl_CustomerTurnaroundInfo supplies defaults for all twenty
            ' boxes.
            If Cls_Data Is Nothing = True Then
                Cls_Data = New NSDSystemTable.NSDTbl_CustomerTurnaroundInfo
            End If

            ' Txt_Field_A to Txt_Field_L map one-to-one to Str_Field_A to Str_Field_L.
            ' Txt_ShopName takes Str_TenName and Txt_ShopCode takes Str_MiseCode, so those names
            ' do not match.
            Do
                Dim Str_SetVal As String = Nothing

                Select Case Int_Cnt

                    Case 0

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_DenpyouSubKind
                        ' Int_Denpyou_Style becomes decimal text before the write; for example, 5
                        ' becomes "5". An ID-style box then looks up ID 5, and a value of 0 resets
                        ' it.
                        Str_SetVal = CStr(Cls_Data.Int_Denpyou_Style)
                    Case 1

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_DenpyoKbn
                        Str_SetVal = Cls_Data.Str_DKbn

                    Case 2

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_A
                        Str_SetVal = Cls_Data.Str_Field_A
                    Case 3

                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_B
                        Str_SetVal = Cls_Data.Str_Field_B

                    Case 4
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_C
                        Str_SetVal = Cls_Data.Str_Field_C

                    Case 5
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_D
                        Str_SetVal = Cls_Data.Str_Field_D
                    Case 6
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_TorihikisakiName
                        Str_SetVal = Cls_Data.Str_TName
                    Case 7
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_E
                        Str_SetVal = Cls_Data.Str_Field_E
                    Case 8
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_SyaName
                        Str_SetVal = Cls_Data.Str_SyaName
                    Case 9
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_ShopName
                        Str_SetVal = Cls_Data.Str_TenName

                    Case 10
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_ShopCode
                        Str_SetVal = Cls_Data.Str_MiseCode


                    Case 11
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_BunruiCode
                        Str_SetVal = Cls_Data.Str_BunruiCode

                    Case 12
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_TorihikisakiCode
                        Str_SetVal = Cls_Data.Str_TCode

                    Case 13
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_F
                        Str_SetVal = Cls_Data.Str_Field_F
                    Case 14
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_G
                        Str_SetVal = Cls_Data.Str_Field_G
                    Case 15
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_H
                        Str_SetVal = Cls_Data.Str_Field_H
                    Case 16
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_I
                        Str_SetVal = Cls_Data.Str_Field_I
                    Case 17
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_J
                        Str_SetVal = Cls_Data.Str_Field_J

                    Case 18
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_K
                        Str_SetVal = Cls_Data.Str_Field_K

                    Case 19
                        Enm_ItemName = CYRIBEXSystemTableWrite.NSD_Uriage_Header_Turnaround_Info_TextIndex.Txt_Field_L
                        Str_SetVal = Cls_Data.Str_Field_L


                    Case Else

                        ' Reached when Int_Cnt becomes 20. Any new item needs a case number below
                        ' this point.
                        Exit Do

                End Select

                '他コントロールへの設定

                IntTmp_SetIndex = Cls_TableInfo.Items(CInt(Enm_ItemName))
                ' Each item's box index comes from the Turnaround section, and the write itself
                ' never stops the loop, because SetControl_TextValue swallows its own failures.
                SetControl_TextValue(ClsRef_DKind, IntTmp_SetIndex, Str_SetVal)
                ' An exception from TextBox_LostFocus_Sub or the box indexer leaves the loop
                ' through the outer Try, so the items after it stay unwritten.
                TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(IntTmp_SetIndex))

                Int_Cnt = Int_Cnt + 1
            Loop

        Catch ex As Exception

        End Try

    End Sub

End Class
