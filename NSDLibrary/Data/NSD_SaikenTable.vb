''' <summary>
''' 債権(請求)の状態: 取引先の最終請求日(取引先台帳の Date_LastSeikyuDay)までの請求日の伝票は請求済みで編集できない
''' </summary>
Public Class NSD_SaikenTable
    Implements IDisposable

    ''' <summary>伝票の編集</summary>
    Public Enum NSD_SAIKEN_EDIT_STYLE As Integer
        EDIT_OK = 0
        EDIT_LOCK
    End Enum

    ''' <summary>最後に読んだ取引先の請求情報(取引先台帳のレコード)</summary>
    Public SaikenTablData As Object = Nothing

    ''' <summary>取引先の請求情報を読む(ObjRef_Data(0) に取引先台帳のレコード)。読めなければ ObjRef_Data は Nothing で False</summary>
    Public Function GetLastNewData(ByRef ObjRef_Data() As Object, ByVal Int64Val_CustomerID As Long, ByVal ObjVal_Option As Object) As Boolean
        Dim ObjData As Object = Nothing
        ' This is cleared first so a failed read leaves Nothing, while SaikenTablData keeps the
        ' previous customer's record.
        ObjRef_Data = Nothing
        If Not Mdl_Common.ClsPub_DataFile.Read_DataFile(ObjData, 0, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, Int64Val_CustomerID, ObjVal_Option) Then Return False
        ObjRef_Data = New Object() {ObjData}
        ' The record is cached for callers that read it after this call.
        SaikenTablData = ObjData
        Return True
    End Function

    ''' <summary>請求日 StrVal_SeikyuDay の伝票を編集できるか(取引先の最終請求日以前なら EDIT_LOCK)</summary>
    Public Function CheckEditData(ByVal Int64Val_CustomerID As Long, ByVal StrVal_SeikyuDay As String) As NSD_SAIKEN_EDIT_STYLE
        Dim ObjCustomer() As Object = Nothing
        Dim DateSeikyu As Date
        ' The conditions short-circuit, so an unparsable date or a failed read returns EDIT_OK.
        ' Only the date part of the billing day is compared, so a day equal to the last billing
        ' day is locked and the day after is editable.
        If Date.TryParse(StrVal_SeikyuDay, DateSeikyu) AndAlso GetLastNewData(ObjCustomer, Int64Val_CustomerID, Nothing) AndAlso
           DateSeikyu.Date <= CType(ObjCustomer(0), NSDSystemTable.NSDTbl_CustomerCommonInfo).Date_LastSeikyuDay Then
            Return NSD_SAIKEN_EDIT_STYLE.EDIT_LOCK
        End If
        Return NSD_SAIKEN_EDIT_STYLE.EDIT_OK
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This only drops the cached record, and a later GetLastNewData call fills it again.
        SaikenTablData = Nothing
    End Sub

End Class
