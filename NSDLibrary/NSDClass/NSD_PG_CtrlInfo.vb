''' <summary>入力コントロールに付ける、テーブル・他画面との連携の情報</summary>
Public Class NSD_PG_CtrlInfo

    ''' <summary>テキストボックスが表すテーブル項目</summary>
    Public Class NSD_PG_TableInfo
        ''' <summary>
        ''' Tbl_Unknown marks a text box bound to no table.
        ''' </summary>
        Public TableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
        ''' <summary>
        ''' -1 marks no item of the table.
        ''' </summary>
        Public TIndex As Integer = -1
        Public StdIndex As Integer = 0
    End Class

    ''' <summary>テキストボックスから検索するマスタ（得意先・品名 他）</summary>
    Public Class NSD_PG_Text_LinkInfo

        Public Enum NSD_PG_TEXT_LINK_SETTING_STYLE
            Style_Normal = 0
        End Enum

        ''' <summary>
        ''' The table that NSDInputCommon.SearchLinkData searches for the typed code. Its record
        ''' numbers go into the text box's Tag, and labels with the same LinkTableNo are filled from
        ''' it.
        ''' </summary>
        Public IntCls_LinkTableNo As NSDSystemTable.TableNo
        Public IntCls_LinkTableIndex As Integer
        ''' <summary>入力があれば一覧を自動で開く</summary>
        Public BlnCls_AutoSearch As Boolean = False
        Public IntCls_SettingStyle As NSD_PG_TEXT_LINK_SETTING_STYLE = NSD_PG_TEXT_LINK_SETTING_STYLE.Style_Normal
        ''' <summary>NSD_PG_LINK_LABEL_INFO の一覧</summary>
        Public Cls_LinkLabelList As ArrayList

        ''' <summary>
        ''' The other fields keep their defaults: no automatic list, and no label list, so SetLabels
        ''' fills nothing.
        ''' </summary>
        Public Sub New(ByVal IntVal_LinkTableNo As NSDSystemTable.TableNo, ByVal IntVal_LinkTableIndex As Integer)
            IntCls_LinkTableNo = IntVal_LinkTableNo
            IntCls_LinkTableIndex = IntVal_LinkTableIndex
        End Sub
    End Class

    ''' <summary>検索したレコードの項目を表示するラベル</summary>
    Public Class NSD_PG_LINK_LABEL_INFO
        Public Label As Label
        ''' <summary>
        ''' A label is filled only when this equals the table whose record is being shown. With the
        ''' default Tbl_Unknown it is normally skipped.
        ''' </summary>
        Public LinkTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
        ''' <summary>
        ''' The record member read by name with CallByName; it must match a member of the record
        ''' type exactly.
        ''' </summary>
        Public LinkFieldName As String

        ''' <summary>
        ''' Another name for the Label field; both read and write the same label.
        ''' </summary>
        Public Property Cls_Label As Label
            Get
                Return Label
            End Get
            Set(value As Label)
                Label = value
            End Set
        End Property
    End Class

    ''' <summary>テキストボックスから開く台帳登録画面とそのボタン</summary>
    Public Class NSD_PG_OtherFormRunInfo
        Public Int_Form_TableNo As NSDSystemTable.TableNo
        ''' <summary>Ctrl を押しながらの時に開く台帳</summary>
        Public Int_Form_CtrlTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
        Public Cls_Button As Button

        Public Sub New(ByVal IntVal_TableNo As NSDSystemTable.TableNo, ByVal BtnVal As Button)
            Int_Form_TableNo = IntVal_TableNo
            Cls_Button = BtnVal
        End Sub
    End Class

    ''' <summary>台帳登録ボタンの Tag：開く台帳と戻り先のテキストボックス</summary>
    Public Class NSD_PG_WriteButtonInfo
        ''' <summary>
        ''' The ledger opened by the button; Int_CtrlTableNo is the one used with Ctrl held.
        ''' </summary>
        Public Int_TableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
        Public Int_CtrlTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
        ''' <summary>
        ''' The text box the ledger screen returns its result to.
        ''' </summary>
        Public Cls_TextBox As NSDCtrl.NSDTextBox
    End Class

    ''' <summary>テーブル番号毎の台帳登録画面</summary>
    Public Class NSD_PG_OtherFormInfo
        Public Int_Form_TableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
        Public Cls_Form As Form
    End Class

    ''' <summary>コンボボックスの項目：表示名と使用区分の値</summary>
    Public Class NSD_PG_HelpList_UseKindInfo
        Public Str_Name As String
        Public Int_UseKind As Integer

        Public Sub New(ByVal StrVal_Name As String, ByVal IntVal_UseKind As Integer)
            Str_Name = StrVal_Name
            Int_UseKind = IntVal_UseKind
        End Sub

        ''' <summary>
        ''' A combo box shows the name through ToString, while the item keeps Int_UseKind as its
        ''' value.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Str_Name
        End Function
    End Class

    ''' <summary>伝票パターン等のコンボボックスの項目（値は Int_UseKind）</summary>
    Public Class NSD_PG_Denpyou_StyleInfo
        Inherits NSD_PG_HelpList_UseKindInfo

        Public Sub New(ByVal StrVal_Name As String, ByVal IntVal_Value As Integer)
            ' The value is stored in Int_UseKind.
            MyBase.New(StrVal_Name, IntVal_Value)
        End Sub
    End Class

End Class
