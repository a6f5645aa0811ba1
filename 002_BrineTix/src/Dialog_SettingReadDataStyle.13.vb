' Handles part of the read-data structure settings form: two holder classes for grid state, a
' handler that shows or hides dummy columns, two buttons that open sub-dialogs, and private
' column-index enums. The dummy-column handler acts on the grid returned by GetSelectDGV, and only
' for the standard file style. Both buttons pass the same
' Cls_Denpyo_ReadData_Info.Cls_GroupItemInfo object to their sub-dialog. Dialog_StrikethroughInfo
' writes its edits into the object it is given. The enums give names to column positions, and
' their MaxIndex members mark the last valid index for loops.
Option Explicit On

Imports CYRIBEX_DenpyoDataInfo
Imports CYRIBEXSystemTable
Imports CYRIBEX_ItemInfomation
Imports NSDG_Goods

Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

#Region "<< CYRIBEX_PG_EditGridInfo >>"

    '----------------------------------------------------------------------------
    '       機能：パラメータ設定データグリッド情報
    '   補足説明：
    '       備考：
    '----------------------------------------------------------------------------
    Friend Class CYRIBEX_PG_EditGridInfo
        Friend Cls_DGV() As DataGridView            '編集用コントロール配列
        Friend Int_SetIndex() As Integer            'このプログラムで使用している整数値

        Friend Cls_ItemList() As Object             '使用されるソースリスト
        Friend Cls_DItemList() As Object            '使用されるソースリスト

        Friend Int_DimMax As Integer                '配列の最大数

        '----------------------------------------------------------------------------
        '       機能：初期処理
        '   引数：
        '       戻値：
        '   補足説明：
        '       備考：
        '----------------------------------------------------------------------------
        Public Sub New()

            ' Every array starts as Nothing and Int_DimMax as 0, so a user of this class must
            ' allocate the arrays before indexing them; nothing here ties their lengths to
            ' Int_DimMax.
            Cls_DGV = Nothing           '初期化
            Int_SetIndex = Nothing
            Cls_ItemList = Nothing
            Cls_DItemList = Nothing
            Int_DimMax = 0

        End Sub

    End Class
#End Region

#Region "<< CYRIBEX_PG_GridInfo >>"

    '----------------------------------------------------------------------------
    '       機能：表示用データグリッド情報
    '   引数：
    '       戻値：
    '   補足説明：
    '       備考：
    '----------------------------------------------------------------------------
    Friend Class CYRIBEX_PG_GridInfo
        Friend Int_SelectedIndex() As Integer       'グリッドの選択行コレクション

        '----------------------------------------------------------------------------
        '       機能：初期処理
        '   引数：
        '       戻値：
        '   補足説明：
        '       備考：
        '----------------------------------------------------------------------------
        Public Sub New()

            ' Stays Nothing until a caller assigns an array, so readers must check for Nothing
            ' before using Length or an index.
            Int_SelectedIndex = Nothing      '初期化

        End Sub
    End Class
#End Region

#Region "<< Chk_DummyDisp_CheckedChanged メソッド >>"

    '----------------------------------------------------------------------------
    '   機能:ダミー項目チェック表示
    '   引数:なし
    '   戻値:なし
    '
    '   機能説明:
    '   備考:
    '----------------------------------------------------------------------------
    Private Sub Chk_DummyDisp_CheckedChanged_Sub()

        ' Any exception ends the handler silently, for example when GetSelectDGV gives back
        ' Nothing or a column Tag holds another type; columns changed before the failure keep
        ' their new visibility.
        Try
            Dim BlnSet_Disp As Boolean
            Dim DGV As DataGridView
            Dim IntWk As Integer
            Dim NDDCI_ITEM As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item

            ' Work goes on only when RB_FileStyle1 is checked and Cmb_StdFile is not at index 1.
            ' Index 0 falls through the empty case, and other indexes such as -1 or 2 match no
            ' case, so they also go on.
            Select Case RB_FileStyle1.Checked
                Case (True)
                    Select Case Cmb_StdFile.SelectedIndex
                        Case (0)
                        Case (1)
                            Exit Sub
                    End Select
                Case Else
                    Exit Sub
            End Select

            ' The dummy columns are looked up on the grid chosen for the None read-data type.
            DGV = GetSelectDGV(NSD_DenpyoDataInfo.NSDReadData_Type.None)
            BlnSet_Disp = Chk_DummyDisp.Checked
            With DGV
                For IntWk = 0 To .Columns.Count - 1

                    ' Each column carries its item definition in Tag; columns with no Tag are left
                    ' as they are.
                    NDDCI_ITEM = CType(.Columns(IntWk).Tag, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                    If NDDCI_ITEM Is Nothing Then
                        '空白（処理なし）
                    Else
                        ' Only Style_Dummy columns follow the check box, and every other column
                        ' keeps its current visibility.
                        Select Case NDDCI_ITEM.ItemDataStyle
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_Dummy
                                .Columns(IntWk).Visible = BlnSet_Disp
                        End Select
                    End If
                Next
            End With

        Catch ex As Exception
        Finally

        End Try

    End Sub
#End Region

#Region "<< Btn_Strikethrough_Click メソッド >>"

    '----------------------------------------------------------------------------
    '       機能：取り消し線詳細設定
    '   引数：
    '       戻値：
    '   補足説明：取り消し線詳細設定
    '       備考：
    '----------------------------------------------------------------------------
    Private Sub Btn_Strikethrough_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Strikethrough.Click

        Try
            ' Using disposes the sub-dialog after ShowDialog returns, whatever result it gives.
            Using ClsSub_Dialog As New Dialog_StrikethroughInfo
                With ClsSub_Dialog
                    ' The sub-dialog gets the form's group item object and edits it directly when
                    ' its OK button is pressed.
                    .SelectGroupItem = Cls_Denpyo_ReadData_Info.Cls_GroupItemInfo
                    .InfoText = "(＜設定を保存＞をクリックしたときは読込データ構造設定で＜キャンセル＞しても保存されます。)"
                    ' The dialog result needs no handling here, because the sub-dialog has already
                    ' written into the shared object before it closes with OK.
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    End If
                End With
            End Using

        Catch ex As Exception
        Finally

        End Try

    End Sub

#End Region

#Region "<< Btn_CalcPrint_Click メソッド >>"

    '----------------------------------------------------------------------------
    '       機能：算出印字詳細設定
    '   引数：
    '       戻値：
    '   補足説明：算出印字詳細設定
    '       備考：
    '----------------------------------------------------------------------------
    Private Sub Btn_CalcPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CalcPrint.Click

        Try
            Using ClsSub_Dialog As New Dialog_CalcPrint
                With ClsSub_Dialog
                    .SelectGroupItem = Cls_Denpyo_ReadData_Info.Cls_GroupItemInfo
                    .InfoText = "(＜設定を保存＞をクリックしたときは読込データ構造設定で＜キャンセル＞しても保存されます。)"
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    End If
                End With
            End Using

        Catch ex As Exception
        Finally

        End Try

    End Sub

#End Region

#Region "<< CYRIBEX_GetDenpyouData_Style 列挙体定義 >>"
    ''' <summary>
    ''' Style_Direct is 0 and Style_Clone is 1.
    ''' </summary>
    Private Enum CYRIBEX_GetDenpyouData_Style
        Style_Direct    '伝票データ設定領域から直接参照
        Style_Clone     '伝票データ設定領域を参照し、同じ内容（複数出力の可能性あり）
        ''' <summary>
        ''' MaxIndex repeats the last member, so a loop from 0 to MaxIndex covers both styles; a new
        ''' style must move MaxIndex with it.
        ''' </summary>
        MaxIndex = Style_Clone
    End Enum

#End Region

#Region "<< CYRIBEXColumnsNo_2 列挙体定義 >>"
    ''' <summary>
    ''' The values 0 to 3 are used as column positions, so members must stay in the same order as
    ''' the grid columns.
    ''' </summary>
    Private Enum CYRIBEXColumnsNo_2
        Columns_HeaderStyle = 0     '列情報：ヘッダー、フッター、明細項目
        Columns_FixValue            '列情報：常に固定
        Columns_AutoCalc            '列情報：自動計算
        Columns_Conditions          '列情報：項目の条件
    End Enum
#End Region

#Region "<< CYRIBEX_Recode_Columns_No 列挙体定義 >>"
    Private Enum CYRIBEX_Recode_Columns_No
        Columns_Name = 0        '列情報：項目名
        Columns_StartState      '列情報：記載開始位置となっている項目
        Columns_KetaCount       '列情報：桁数
        Columns_Decimal         '列情報：小数点
        Columns_CheckAddData    '列情報：必須条件
        ''' <summary>
        ''' MaxIndex equals Columns_CheckAddData, which is 4, so 0 To MaxIndex spans all five record
        ''' columns.
        ''' </summary>
        MaxIndex = Columns_CheckAddData
    End Enum
#End Region

End Class
