Module Mdl_Pg_Init
    ''' <summary>
    ''' The serial numbers this program passes to Fnc_RegInputShow; the files give no others than 002's,
    ''' and no key is accepted either way.
    ''' </summary>
    Friend IntPub_ProgramSerialNo As Integer = 76348539
    Friend IntPub_ProgramSerialNoDummy As Integer = 34684753

    ''' <summary>このプログラムの名前（SetSystemLProgramName、System_Initialize）</summary>
    Friend Const CstClsStr_SystemName As String = "売上集計表出力"

    ''' <summary>
    ''' 自動採番文字列：入力されたコードを、台帳が持つ形（半角、前後の空白なし）にしてから検索させる。
    ''' </summary>
    Friend Sub SetAutoNoCount(ByVal ClsVal_FileInfo As NSDDataFile.NSD_DataFileInfo, ByVal IntVal_TableNo As NSDSystemTable.TableNo, ByVal IntVal_GroupNo As Integer, ByVal StrVal_Head As String, ByVal TxtVal_Code As TextBox)
        Dim StrWk_Code As String = StrConv(TxtVal_Code.Text, VbStrConv.Narrow).Trim
        TxtVal_Code.Text = StrWk_Code
    End Sub
End Module
