''' <summary>
''' Globals shared by every program: the program and client settings (ClsPub_PgInfo, filled by
''' ReadProgramIni), the button images and the field names the programs look up by reflection.
''' The table, data file and table-write globals are declared in the data layer's part of this module.
''' </summary>
Partial Public Module Mdl_Common

    ''' <summary>プログラム・クライアント設定（ReadProgramIniで読み込む）</summary>
    Public ClsPub_PgInfo As New NSDPgInfo

    ''' <summary>ボタン画像（画像が無い時はIMGListがNothingのまま）</summary>
    Public ClsPub_PgImage As New NSDPgImage

    'レコードクラスのフィールド名（リフレクションで参照する）
    Public StrPub_Field_Name_UseKind As String = "Int_UseKind"
    Public StrPub_Field_Name_JisyaDenpyouNo As String = "Str_JisyaDenpyouNo"
    Public StrPub_Field_Name_DenpyouMeisaiID As String = "Str_DenpyouMeisaiID"
    Public StrPub_Field_Name_DenpyouAtamagakiID As String = "Str_DenpyouAtamagakiID"

    Public Function NSDIsNullOrEmpty(ByVal StrVal_Data As String) As Boolean
        Return String.IsNullOrEmpty(StrVal_Data)
    End Function

    ''' <summary>
    ''' Font size in points of input text for a display size (0 normal, 1 middle, 2 large) and an
    ''' input text size (0 standard, 1 to 5 larger steps). -1 takes the value from ClsPub_PgInfo.
    ''' </summary>
    Public Function GetTextFontSize(Optional ByVal IntVal_DispSize As Integer = -1, Optional ByVal IntVal_TextSize As Integer = -1) As Single
        With ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize
            If IntVal_DispSize < 0 Then IntVal_DispSize = .Int_DispSize
            If IntVal_TextSize < 0 Then IntVal_TextSize = .Int_InputTextSize
        End With
        If IntVal_DispSize < 0 OrElse IntVal_DispSize > 2 Then IntVal_DispSize = 0
        If IntVal_TextSize < 0 OrElse IntVal_TextSize > 5 Then IntVal_TextSize = 0
        '画面サイズ毎の標準 9/11/13pt、入力サイズ1段毎に+2pt
        Return CSng(9 + IntVal_DispSize * 2 + IntVal_TextSize * 2)
    End Function

End Module

''' <summary>請求対象日の設定値</summary>
Public Enum CYRIBEX_SEIKYU_TAISYOU_DAY
    DAY_Tougetsu = 0
End Enum

''' <summary>Cls_DayPcDateInfoの層（伝票ヘッダー種別の番号）</summary>
Public Enum CYRIBEX_SYSTEM_INFO_PC_DAY_LAYER_INFO
    PC_Day_Purchase = 4
End Enum

Public Class NSDPgImage
    Public IMGList As ImageList
End Class

''' <summary>The settings object that ReadProgramIni fills and WriteProgramIni saves.</summary>
Public Class NSDPgInfo
    ''' <summary>システムデータフォルダ（フルパス）</summary>
    Public Str_SystemDataFolder As String
    ''' <summary>クライアントデータフォルダ（フルパス）</summary>
    Public Str_SystemClientDataFolder As String
    Public Cls_SystemInfo As New ClsSystemMain.NSDtCls_SystemInfo
    ''' <summary>コントロール共通設定（項目を持たない）</summary>
    Public Cls_ControlInfo As Object
End Class
