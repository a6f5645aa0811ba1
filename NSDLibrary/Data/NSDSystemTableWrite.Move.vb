Imports System.Runtime.CompilerServices

''' <summary>
''' 項目定義(TblWrite.CYRIBEXSystemTableWrite)から作るキー移動の順。NSDControlMove は NSDLibrary にあるので、
''' 項目定義(011)ではなくここで拡張メソッドにする。
''' </summary>
Public Module Mdl_SystemTableWriteMove

    ''' <summary>
    ''' 伝票のキー移動の順: ヘッダーの入力項目、続いて明細の入力項目を最大行数分(行毎に同じ項目番号)。
    ''' 伝票は専用伝票の大分類とその中の番号で決まる(百貨店は 0:Hyakaten01 1:Hyakaten02、他は大分類に1つ)。
    ''' </summary>
    <Extension()>
    Public Function DenpyouMeisaiMoveInfo(ByVal ClsVal_Write As TblWrite.CYRIBEXSystemTableWrite, ByVal IntVal_LargeKind As Integer,
                                          ByVal IntVal_SaikenStyle As TblWrite.CYRIBEXSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE,
                                          ByVal IntVal_Index As Integer) As NSDControlMove.NSD_CM_MoveInfo_List
        ' The Hyakaten large kind (1) plus IntVal_Index gives header kind 1 or 2. Any other large
        ' kind plus 1 gives its header kind, so D_Kagu 2 becomes 3 and D_Turnaround 8 becomes 9.
        Dim IntKind As Integer = IntVal_LargeKind + If(IntVal_LargeKind = NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Hyakaten, IntVal_Index, 1)
        Dim ClsList As New List(Of NSDControlMove.NSD_CM_MoveInfo)
        ' This is the number of meisai rows for the kind, and the meisai pass repeats its fields
        ' this many times.
        Dim IntLines As Integer = ClsVal_Write.GetMaxMeisaiCount(IntKind, 0)
        ' The header comes first, so every header field precedes any meisai field in the move
        ' order.
        For Each IntTable As NSDSystemTable.TableNo In {NSDSystemTable.TableNo.Tbl_UriageDenpyou, NSDSystemTable.TableNo.Tbl_UriageMeisai}
            Dim IntStyle As NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE = If(IntTable = NSDSystemTable.TableNo.Tbl_UriageDenpyou,
                NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header, NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai)
            ' The header pass runs once. Each meisai row adds the same field numbers again, and
            ' the entries carry no row number, so rows differ only by their position in the list.
            For IntLine As Integer = 1 To If(IntStyle = NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header, 1, IntLines)
                ' The upper bound is inclusive. Only fields that are denpyou input text boxes for
                ' this kind are kept.
                For IntField As Integer = 0 To ClsVal_Write.GetTableFieldMaxCount(IntTable, IntKind, TblWrite.CYRIBEXSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, 0)
                    If ClsVal_Write.IsDenpyouInputTextBox(IntTable, IntField, 0, False, IntKind) Then
                        ClsList.Add(New NSDControlMove.NSD_CM_MoveInfo With {.IntCls_IndexNo = IntField, .IntCls_HeaderMeisaiStyle = IntStyle})
                    End If
                Next
            Next
        Next
        Return New NSDControlMove.NSD_CM_MoveInfo_List With {.List = ClsList.ToArray()}
    End Function

    <Extension()>
    Public Function get_DenpyouMeisaiMoveInfo(ByVal ClsVal_Write As TblWrite.CYRIBEXSystemTableWrite, ByVal IntVal_LargeKind As Integer,
                                              ByVal IntVal_SaikenStyle As TblWrite.CYRIBEXSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE,
                                              ByVal IntVal_Index As Integer) As NSDControlMove.NSD_CM_MoveInfo_List
        ' This gives the same result as DenpyouMeisaiMoveInfo with the same arguments.
        Return DenpyouMeisaiMoveInfo(ClsVal_Write, IntVal_LargeKind, IntVal_SaikenStyle, IntVal_Index)
    End Function

End Module
