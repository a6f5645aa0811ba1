''' <summary>伝票データ定義情報（伝票種類の名称、取込レイアウトと設定一覧の読み書き）</summary>
Partial Public Class NSD_DenpyoDataInfo

    '伝票種類ごとのヘッダー区分と名称（専用伝票の並びは GetDenpyouExclusiveName の並び）
    Private Shared ReadOnly ObjCls_KindTable(,) As Object = {
        {NSD_DENPYOU_KIND.D_Hyakaten_01, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "標準"},
        {NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_5Line, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "買取５行"},
        {NSD_DENPYOU_KIND.D_Hyakaten_Itaku_5Line, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "委託５行"},
        {NSD_DENPYOU_KIND.D_Hyakaten_Itaku_6Line, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "委託６行"},
        {NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_5Line_GaiMoji_Nothing, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "買取５行（外字なし）"},
        {NSD_DENPYOU_KIND.D_Hyakaten_Itaku_5Line_GaiMoji_Nothing, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "委託５行（外字なし）"},
        {NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_5Line_GaiMoji, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "買取５行（外字）"},
        {NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_6Line, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "買取６行"},
        {NSD_DENPYOU_KIND.D_Hyakaten_6Line, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "６行"},
        {NSD_DENPYOU_KIND.D_Hyakaten_Tegaki6Line, NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, "手書き６行"},
        {NSD_DENPYOU_KIND.D_Hyakaten_02, NSD_DENPYOU_HEADER_KIND.D_Hyakaten02, "標準"},
        {NSD_DENPYOU_KIND.D_Hyakaten_Type2, NSD_DENPYOU_HEADER_KIND.D_Hyakaten02, "タイプ２"},
        {NSD_DENPYOU_KIND.D_Kagu, NSD_DENPYOU_HEADER_KIND.D_Kagu, "標準"},
        {NSD_DENPYOU_KIND.D_Kashi, NSD_DENPYOU_HEADER_KIND.D_Kashi, "標準"},
        {NSD_DENPYOU_KIND.D_Gyousai, NSD_DENPYOU_HEADER_KIND.D_Gyousai, "標準"},
        {NSD_DENPYOU_KIND.D_Type_C, NSD_DENPYOU_HEADER_KIND.D_Type_C, "標準"},
        {NSD_DENPYOU_KIND.D_Type_E, NSD_DENPYOU_HEADER_KIND.D_Type_E, "標準"},
        {NSD_DENPYOU_KIND.D_Sports, NSD_DENPYOU_HEADER_KIND.D_Sports, "標準"},
        {NSD_DENPYOU_KIND.D_Sports1, NSD_DENPYOU_HEADER_KIND.D_Sports, "タイプ１"},
        {NSD_DENPYOU_KIND.D_Sports2, NSD_DENPYOU_HEADER_KIND.D_Sports, "タイプ２"},
        {NSD_DENPYOU_KIND.D_Turnaround, NSD_DENPYOU_HEADER_KIND.D_Turnaround, "標準"},
        {NSD_DENPYOU_KIND.D_Turnaround_1, NSD_DENPYOU_HEADER_KIND.D_Turnaround, "タイプ１"},
        {NSD_DENPYOU_KIND.D_Turnaround_2, NSD_DENPYOU_HEADER_KIND.D_Turnaround, "タイプ２"},
        {NSD_DENPYOU_KIND.D_Turnaround_3, NSD_DENPYOU_HEADER_KIND.D_Turnaround, "タイプ３"},
        {NSD_DENPYOU_KIND.D_Turnaround_4, NSD_DENPYOU_HEADER_KIND.D_Turnaround, "タイプ４"},
        {NSD_DENPYOU_KIND.D_Turnaround_Type, NSD_DENPYOU_HEADER_KIND.D_Turnaround, "ターンアラウンド型"},
        {NSD_DENPYOU_KIND.D_Turnaround_Type_1, NSD_DENPYOU_HEADER_KIND.D_Turnaround, "ターンアラウンド型１"},
        {NSD_DENPYOU_KIND.D_Turnaround_Tegaki, NSD_DENPYOU_HEADER_KIND.D_Turnaround, "手書き"},
        {NSD_DENPYOU_KIND.D_Turnaround_Tegaki_1, NSD_DENPYOU_HEADER_KIND.D_Turnaround, "手書き１"},
        {NSD_DENPYOU_KIND.D_NyukinDenpyou, NSD_DENPYOU_HEADER_KIND.D_NyuukinDenpyou, "入金伝票"}}

    '伝票ヘッダー区分の名称（NSD_DENPYOU_HEADER_KIND の順）
    Private Shared ReadOnly StrCls_HeaderKindName() As String = {
        "不明", "百貨店その１", "百貨店その２", "家具", "貸し服", "形彩", "Type C", "Type E", "Sports", "Turnaround", "入金伝票"}

    ''' <summary>構造情報フォルダ内のレイアウトファイル名</summary>
    Public Const StrCls_StructureFileName As String = "DenpyoReadData.NDLF"
    ''' <summary>設定フォルダ内の設定一覧ファイル名</summary>
    Public Const StrCls_SettingFileListName As String = "DenpyouSettingFileList.xml"

    ''' <summary>伝票種類から伝票ヘッダー区分を求める（表にない種類は D_Unknown）</summary>
    Public Shared Function GetHeaderKind(ByVal IntVal_Kind As NSD_DENPYOU_KIND) As NSD_DENPYOU_HEADER_KIND
        ' Does a linear scan of the kind table, where the first match wins and each kind has one
        ' row. Example: D_Sports2 is found in its own row and gives D_Sports.
        For IntLoop As Integer = 0 To ObjCls_KindTable.GetLength(0) - 1
            If CType(ObjCls_KindTable(IntLoop, 0), NSD_DENPYOU_KIND) = IntVal_Kind Then Return CType(ObjCls_KindTable(IntLoop, 1), NSD_DENPYOU_HEADER_KIND)
        Next
        ' Kinds with no row, such as D_Unknown, reach this line.
        Return NSD_DENPYOU_HEADER_KIND.D_Unknown
    End Function

    ''' <summary>伝票ヘッダー区分の名称</summary>
    Public Function GetDenpyouHeaderKindName(ByVal IntVal_HeaderKind As NSD_DENPYOU_HEADER_KIND) As String
        ' The header kind is used directly as an array index, so the name array must follow the
        ' enum's numeric order. Any value below 0 or past the end falls back to element 0, "不明".
        If IntVal_HeaderKind < 0 OrElse IntVal_HeaderKind >= StrCls_HeaderKindName.Length Then Return StrCls_HeaderKindName(0)
        Return StrCls_HeaderKindName(IntVal_HeaderKind)
    End Function

    ''' <summary>ヘッダー区分に属する専用伝票の名称一覧（String の ArrayList）。
    ''' BlnVal_WithHeaderName が True なら名称の前にヘッダー区分の名称を付ける。</summary>
    Public Function GetDenpyouExclusiveName(ByVal IntVal_HeaderKind As NSD_DENPYOU_HEADER_KIND, ByVal BlnVal_WithHeaderName As Boolean) As ArrayList
        ' Rows are added in table order. Example: D_Hyakaten02 without the header name gives
        ' {"標準", "タイプ２"}; with it, each entry gets the header name and a space in front. A header
        ' kind with no rows, such as D_Unknown, gives an empty list.
        Dim ClsRet As New ArrayList
        For IntLoop As Integer = 0 To ObjCls_KindTable.GetLength(0) - 1
            If CType(ObjCls_KindTable(IntLoop, 1), NSD_DENPYOU_HEADER_KIND) = IntVal_HeaderKind Then
                If BlnVal_WithHeaderName Then
                    ClsRet.Add(GetDenpyouHeaderKindName(IntVal_HeaderKind) & " " & CStr(ObjCls_KindTable(IntLoop, 2)))
                Else
                    ClsRet.Add(CStr(ObjCls_KindTable(IntLoop, 2)))
                End If
            End If
        Next
        Return ClsRet
    End Function

    ''' <summary>入力プログラム（伝票種コンボに出す）の名称</summary>
    Public Function GetDenpyouInputPgName(ByVal IntVal_Siwake As NSD_DENPYOU_SIWAKE_STYLE, ByVal IntVal_InputStyle As NSD_DENPYOU_INPUT_PG_STYLE) As String
        ' StrSiwake stays Nothing for any style except STYLE_URIAGE. VB's & operator treats
        ' Nothing as an empty string, so in that case only the header name is returned.
        Dim StrSiwake As String = Nothing
        Select Case IntVal_Siwake
            Case NSD_DENPYOU_SIWAKE_STYLE.STYLE_URIAGE
                StrSiwake = "売上伝票"
        End Select
        '入力プログラムの種類はヘッダー区分と同じ並び
        Return GetDenpyouHeaderKindName(CType(IntVal_InputStyle, NSD_DENPYOU_HEADER_KIND)) & StrSiwake
    End Function

    ''' <summary>伝票種類から売上伝票ヘッダーの伝票区分を求める</summary>
    Public Function GetNO_DenpyouKindToUriageDenpyouHeaderKind(ByVal IntVal_Kind As NSD_DENPYOU_KIND) As NSD_URIAGE_DENPYOU_HEADER_KIND
        ' The lookup goes through the header kind, so all kinds that share a header give the same
        ' sales-slip header kind.
        Dim IntHeader As NSD_DENPYOU_HEADER_KIND = GetHeaderKind(IntVal_Kind)
        ' The D_NyuukinDenpyou header has no counterpart here, so it maps to D_Unknown.
        If IntHeader = NSD_DENPYOU_HEADER_KIND.D_NyuukinDenpyou Then Return NSD_URIAGE_DENPYOU_HEADER_KIND.D_Unknown
        ' This is a numeric cast, so the result is right only while both enums number their shared
        ' kinds the same way.
        Return CType(IntHeader, NSD_URIAGE_DENPYOU_HEADER_KIND)
    End Function

    ''' <summary>伝票（ヘッダーと明細）を再計算スタイル（売上・入金・仕入・支払）の伝票ファイルから読む。
    ''' Int64Val_RecodeNo はヘッダーのレコードNo。</summary>
    Public Function ReadDenpyouData(ByVal Int64Val_RecodeNo As Long, ByVal IntVal_SaikenStyle As NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE,
                                    ByRef ClsRef_Info As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO) As Boolean
        ' The sales tables are the default. Any style not named in the Select, STYLE_Uriage among
        ' them, reads the sales header and detail tables.
        Dim IntHeader As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
        Dim IntMeisai As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyouMeisai
        Select Case IntVal_SaikenStyle
            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Nyukin
                IntHeader = NSDSystemTable.TableNo.Tbl_NyukinDenpyou
                IntMeisai = NSDSystemTable.TableNo.Tbl_NyukinDenpyouMeisai
            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siire
                IntHeader = NSDSystemTable.TableNo.Tbl_SiireDenpyou
                IntMeisai = NSDSystemTable.TableNo.Tbl_SiireDenpyouMeisai
            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siharai
                IntHeader = NSDSystemTable.TableNo.Tbl_SiharaiDenpyou
                IntMeisai = NSDSystemTable.TableNo.Tbl_SiharaiDenpyouMeisai
        End Select
        ' Each file-number and record-number array has exactly one element, which is why the read
        ' below uses index 0. ClsRef_Info is replaced before the read, so the caller gets this new
        ' object whether the read succeeds or not.
        ClsRef_Info = New NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO With {
            .Int_HeaderFileNo = {Mdl_Common.ClsPub_Table.IntPub_TableFileNo(IntHeader)},
            .Int_MeisaiFileNo = {Mdl_Common.ClsPub_Table.IntPub_TableFileNo(IntMeisai)},
            .Int64_HeaderRecodeNo = {Int64Val_RecodeNo},
            .Int_DataStyle = NSDDataFile.NSD_DENPYOU_DATA_STYLE.STYLE_HEAD_MEISAI,
            .Int_HeaderMeisaiLinkStyle = NSDDataFile.NSD_DENPYOU_DATA_LINK_STYLE.STYLE_HEAD_DATA_IN_MEISAI_ID,
            .Int_MeisaiHeaderID_SearchNo = 0,
            .Str_HeaderMeisaiId_Field = Mdl_Common.StrPub_Field_Name_DenpyouMeisaiID}
        ' Reads the header and details for element 0 and returns the reader's result unchanged.
        Return Mdl_Common.ClsPub_DataFile.Read_DenpyouFile(ClsRef_Info, 0, NSDDataFile.NSD_DENPYOU_READ_STYLE.STYLE_HEADER_AND_MEISAI)
    End Function

    ''' <summary>取込レイアウトを書く。BlnVal_File が True なら StrVal_Path はファイル（.NDLF）、
    ''' False なら伝票種類ごとの構造情報フォルダ（無ければ作る）。</summary>
    Public Function WriteInfo_DenpyouReadData(ByVal StrVal_Path As String, ByVal ClsVal_Info As NSD_Denpyo_ReadData_Info, ByVal BlnVal_File As Boolean) As Boolean
        ' The layout object is passed as given, and only the target file name is worked out here
        ' by GetLayoutFileName.
        Return NSD_DenpyoLayoutFile.Write(GetLayoutFileName(StrVal_Path, BlnVal_File), ClsVal_Info)
    End Function

    ''' <summary>取込レイアウトを読む（パスの意味は WriteInfo_DenpyouReadData と同じ）。
    ''' 読めなければ ClsRef_Info は空のレイアウト（伝票種類なし）で False を返し、BlnVal_ErrMsg が True ならその旨を表示する。</summary>
    Public Function ReadInfo_DenpyouReadData(ByVal StrVal_Path As String, ByRef ClsRef_Info As NSD_Denpyo_ReadData_Info, ByVal BlnVal_ErrMsg As Boolean, ByVal BlnVal_File As Boolean) As Boolean
        ' The expected type and BlnVal_ErrMsg are passed on to Read. A Nothing result is taken as
        ' failure.
        Dim ClsRead As Object = NSD_DenpyoLayoutFile.Read(GetLayoutFileName(StrVal_Path, BlnVal_File), GetType(NSD_Denpyo_ReadData_Info), BlnVal_ErrMsg)
        ' ClsRef_Info is assigned before the check so that on failure the caller holds a new empty
        ' layout, rather than Nothing or the value it passed in.
        ClsRef_Info = New NSD_Denpyo_ReadData_Info
        If ClsRead Is Nothing Then Return False
        ClsRef_Info = DirectCast(ClsRead, NSD_Denpyo_ReadData_Info)
        Return True
    End Function

    ''' <summary>読込設定の一覧を設定フォルダに書く（Nothing は空の一覧として書く）</summary>
    Public Function WriteInfo_DenpyouSettingFileList(ByVal StrVal_Folder As String, ByVal ClsVal_List As NSD_DenpyouSettingFileListInfo) As Boolean
        ' The list always goes to the same fixed file name in the folder, so each folder has one
        ' list. A list written from Nothing has no items and IntCls_StartItemNo -1.
        Return NSD_DenpyoLayoutFile.Write(IO.Path.Combine(StrVal_Folder, StrCls_SettingFileListName), If(ClsVal_List, New NSD_DenpyouSettingFileListInfo))
    End Function

    ''' <summary>読込設定の一覧を設定フォルダから読む（無ければ ClsRef_List はそのままで False）</summary>
    Public Function ReadInfo_DenpyouSettingFileList(ByVal StrVal_Folder As String, ByRef ClsRef_List As NSD_DenpyouSettingFileListInfo) As Boolean
        ' Messages are switched off here, so a missing or unreadable list produces no message.
        ' Unlike the layout read, the ByRef argument is left untouched on failure.
        Dim ClsRead As Object = NSD_DenpyoLayoutFile.Read(IO.Path.Combine(StrVal_Folder, StrCls_SettingFileListName), GetType(NSD_DenpyouSettingFileListInfo), False)
        If ClsRead Is Nothing Then Return False
        ClsRef_List = DirectCast(ClsRead, NSD_DenpyouSettingFileListInfo)
        Return True
    End Function

    Private Shared Function GetLayoutFileName(ByVal StrVal_Path As String, ByVal BlnVal_File As Boolean) As String
        ' Example: with BlnVal_File False, the folder Kind1 gives Kind1\DenpyoReadData.NDLF; with
        ' True, the path is used as it is.
        If BlnVal_File Then Return StrVal_Path
        Return IO.Path.Combine(StrVal_Path, StrCls_StructureFileName)
    End Function

    ''' <summary>読込設定（設定一覧の1件：名称、レイアウトファイル、読込ファイルの選び方、移動先、印刷パターン）</summary>
    Public Class NSD_DenpyouSettingFileInfo
        Implements ICloneable

        ''' <summary>読込ファイルの選び方（1ファイル、複数選択、自動選択）</summary>
        Public Enum NSD_DENPYOU_READ_DATA_FILE_STYLE
            Style_Read_OneFile = 0
            Style_Read_Select_AnyFile = 1
            Style_Read_Auto_AnyFile = 2
        End Enum

        Public Str_Name As String = Nothing
        ''' <summary>取込レイアウトファイル（.NDLF）</summary>
        Public Str_SettingInfoFileName As String = Nothing
        ''' <summary>
        ''' Defaults to reading one file until another style is chosen.
        ''' </summary>
        Public Int_DataFileStyle As NSD_DENPYOU_READ_DATA_FILE_STYLE = NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_OneFile
        ''' <summary>自動選択するファイル（ワイルドカード可、例 C:\Data\*.csv）</summary>
        Public Str_AutoFileName As String = Nothing
        ''' <summary>読み込んだファイルの移動先フォルダ</summary>
        Public Str_MoveFolderName As String = Nothing
        Public Int_PrinterPatternNo As Integer = 0

        ''' <summary>自動選択ファイルの一覧（名前順）。該当が無ければ Nothing。</summary>
        Public Sub GetAutoFileName(ByRef StrRef_FileName() As String)
            ' StrRef_FileName is cleared first so that every early exit leaves Nothing rather than
            ' an earlier result.
            StrRef_FileName = Nothing
            If String.IsNullOrEmpty(Str_AutoFileName) Then Exit Sub
            ' Example: C:\Data\*.csv gives the folder C:\Data and the pattern *.csv. A bare
            ' pattern such as *.csv has no folder part, so it gets an empty string and returns
            ' Nothing.
            Dim StrFolder As String = IO.Path.GetDirectoryName(Str_AutoFileName)
            If String.IsNullOrEmpty(StrFolder) OrElse Not IO.Directory.Exists(StrFolder) Then Exit Sub
            ' Searches the top folder only. The file-name part may contain * and ? wildcards.
            Dim StrFiles() As String = IO.Directory.GetFiles(StrFolder, IO.Path.GetFileName(Str_AutoFileName))
            If StrFiles.Length = 0 Then Exit Sub
            ' Sorts ordinally without regard to case, so a.csv, B.csv and c.csv come out in that
            ' order.
            Array.Sort(StrFiles, StringComparer.OrdinalIgnoreCase)
            StrRef_FileName = StrFiles
        End Sub

        Public Function Clone() As Object Implements ICloneable.Clone
            ' All fields are values or strings, so a member-wise copy is independent of the
            ' original.
            Return MemberwiseClone()
        End Function
    End Class

    ''' <summary>読込設定の一覧と、起動時に選ぶ設定の番号（-1 は選ばない）</summary>
    Public Class NSD_DenpyouSettingFileListInfo
        Implements ICloneable

        Public Cls_ItemList() As NSD_DenpyouSettingFileInfo = Nothing
        ''' <summary>
        ''' -1 means no setting is chosen at start-up, and a new or empty list keeps this value.
        ''' </summary>
        Public IntCls_StartItemNo As Integer = -1

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim ClsRet As NSD_DenpyouSettingFileListInfo = DirectCast(MemberwiseClone(), NSD_DenpyouSettingFileListInfo)
            ' Each setting is copied through its own Clone, so editing the copy's settings leaves
            ' the original list unchanged.
            ClsRet.Cls_ItemList = CloneArray(Cls_ItemList)
            Return ClsRet
        End Function
    End Class

End Class
