' 取込項目（伝票の1項目と、読込データ上の位置・変換方法）と、その条件・追加データ
Partial Public Class NSD_DenpyoDataInfo

    ''' <summary>
    ''' One import item: where its value sits in the read data, how it is cut out and converted, and
    ''' what is done with it afterwards (fixed value, auto calculation, conditions, extra data,
    ''' other items given the same value). The fields are public, and several have same-meaning
    ''' property wrappers below, so code may use either one. Clone returns a copy whose arrays and
    ''' nested objects are separate objects, while Data stays shared.
    ''' </summary>
    Public Class NSD_DDI_DCI_Item
        Implements ICloneable

        Public IntCls_ID As Integer = 0
        Public StrCls_Name As String = Nothing
        Public IntCls_ItemDataStyle As NSD_D_DDI_ITEM_DATA_STYLE = NSD_D_DDI_ITEM_DATA_STYLE.Style_Data
        Public HeaderStyle As NSD_D_DDI_ITEM_HEADER_STYLE = NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
        ''' <summary>ヘッダー・明細・フッター内のテキストボックス番号</summary>
        Public HeaderStyleCtrlIndex As Integer = 0
        ''' <summary>
        ''' This field has no initializer, so a new item starts at the enum's zero value, unlike the
        ''' neighbouring style fields, which name their default.
        ''' </summary>
        Public IntCls_DispStyle As NSD_D_DDI_ITEM_DISP_STYLE
        ''' <summary>CSVの列番号、レコードの開始位置（0から）</summary>
        Public IntCls_DataStateNo As Integer = 0
        Public IntCls_DataKetaSuu As Integer = 0
        Public IntCls_DecimalSuu As Integer = 0
        Public IntCls_ZeroStyle As NSD_D_DDI_ITEM_ZERO_STYLE = NSD_D_DDI_ITEM_ZERO_STYLE.Style_NoChange
        Public IntCls_GetNoStyle As NSD_D_DDI_ITEM_GET_NO_STYLE = NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AllGet
        Public IntCls_GetNo As Integer = 0
        Public IntCls_GetDataStyle As NSD_D_DDI_ITEM_GET_DATA_STYLE = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_NoChange
        ''' <summary>伝票区切りのデータ確認を行うか、その値</summary>
        Public BlnCls_DataCheck As Boolean = False
        Public DataCheckData As String = Nothing
        '符号
        Public BlnCls_SetNumberSign As Boolean = False
        Public IntCls_SetNumberSign_StartNo As Integer = 0
        Public IntCls_SetNumberSign_KetaSuu As Integer = 0
        Public StrCls_SetNumberSign_Plus As String = Nothing
        Public StrCls_SetNumberSign_Minus As String = Nothing
        'マクロ
        Public BlnCls_Macro As Boolean = False
        Public StrCls_Macro As String = Nothing
        Public IntCls_AddBeforeCrLf As Integer = 0
        Public IntCls_SettingStyle As NSD_D_DDI_ITEM_DATA_SETTING_STYLE = NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData
        ''' <summary>追加取得するデータ</summary>
        Public Cls_AddStyle() As ItemInfo_ADDSTYLE = Nothing
        ''' <summary>同じデータを設定する他の項目</summary>
        Public Cls_OtherItem() As NSD_DDI_DCI_Item = Nothing
        'データ変更（固定値、自動計算、条件）
        Public Str_FixValue As String = Nothing
        Public Bln_AutoCalc As Boolean = False
        ''' <summary>
        ''' Clone copies these five auto-calculation arrays one by one, so nothing in this class
        ''' keeps their lengths equal. Code that walks them with one shared index has to check each
        ''' length itself.
        ''' </summary>
        Public Int_AutoCalcItemIndex() As Integer = Nothing
        Public Int_AutoCalcSubItemIndex() As Integer = Nothing
        Public Int_AutoCalcSourceIndexNo() As Integer = Nothing
        Public Int_AutoCalcItemFormulaNo() As NSD_D_DDI_ITEM_FormulaNo = Nothing
        Public Str_AutoCalcItemValue() As String = Nothing
        Public Bln_CalcAllNothingClearData As Boolean = False
        Public Bln_CheckHasuu As Boolean = False
        Public Bln_CheckTeiseiKbn As Boolean = False
        Public Bln_CheckTotalTeisei As Boolean = False
        Public Bln_TaxCalc As Boolean = False
        Public Bln_SetConditions As Boolean = False
        Public Cls_Conditions() As NSD_DDI_DCI_Item_Conditions = Nothing
        '入力中の状態
        Public Bln_TextBox_TextChanged As Boolean = False
        Public Str_TextBox_TextChanged As String = Nothing
        ''' <summary>見本データ（\NO は行番号、\CHK0-n・\CHK1-n は伝票区切りの番号に置き換える）</summary>
        Public SampleData As String = Nothing
        ''' <summary>
        ''' Clone never replaces this reference, so an item and its copy point at the same object
        ''' here. A change made through one is seen through the other.
        ''' </summary>
        Public Data As Object = Nothing

        ''' <summary>
        ''' Each property below only reads and writes its matching field. The property and the field
        ''' are therefore one value, and setting either changes both.
        ''' </summary>
        Public Property Name() As String
            Get
                Return StrCls_Name
            End Get
            Set(ByVal value As String)
                StrCls_Name = value
            End Set
        End Property

        Public Property ItemDataStyle() As NSD_D_DDI_ITEM_DATA_STYLE
            Get
                Return IntCls_ItemDataStyle
            End Get
            Set(ByVal value As NSD_D_DDI_ITEM_DATA_STYLE)
                IntCls_ItemDataStyle = value
            End Set
        End Property

        Public Property DispStyle() As NSD_D_DDI_ITEM_DISP_STYLE
            Get
                Return IntCls_DispStyle
            End Get
            Set(ByVal value As NSD_D_DDI_ITEM_DISP_STYLE)
                IntCls_DispStyle = value
            End Set
        End Property

        Public Property ZeroStyle() As NSD_D_DDI_ITEM_ZERO_STYLE
            Get
                Return IntCls_ZeroStyle
            End Get
            Set(ByVal value As NSD_D_DDI_ITEM_ZERO_STYLE)
                IntCls_ZeroStyle = value
            End Set
        End Property

        Public Property DataStateNo() As Integer
            Get
                Return IntCls_DataStateNo
            End Get
            Set(ByVal value As Integer)
                IntCls_DataStateNo = value
            End Set
        End Property

        Public Property DataKetaSuu() As Integer
            Get
                Return IntCls_DataKetaSuu
            End Get
            Set(ByVal value As Integer)
                IntCls_DataKetaSuu = value
            End Set
        End Property

        Public Property DecimalSuu() As Integer
            Get
                Return IntCls_DecimalSuu
            End Get
            Set(ByVal value As Integer)
                IntCls_DecimalSuu = value
            End Set
        End Property

        Public Property GetNoStyle() As NSD_D_DDI_ITEM_GET_NO_STYLE
            Get
                Return IntCls_GetNoStyle
            End Get
            Set(ByVal value As NSD_D_DDI_ITEM_GET_NO_STYLE)
                IntCls_GetNoStyle = value
            End Set
        End Property

        Public Property GetNo() As Integer
            Get
                Return IntCls_GetNo
            End Get
            Set(ByVal value As Integer)
                IntCls_GetNo = value
            End Set
        End Property

        Public Property GetDataStyle() As NSD_D_DDI_ITEM_GET_DATA_STYLE
            Get
                Return IntCls_GetDataStyle
            End Get
            Set(ByVal value As NSD_D_DDI_ITEM_GET_DATA_STYLE)
                IntCls_GetDataStyle = value
            End Set
        End Property

        Public Property DataCheck() As Boolean
            Get
                Return BlnCls_DataCheck
            End Get
            Set(ByVal value As Boolean)
                BlnCls_DataCheck = value
            End Set
        End Property

        ''' <summary>複製（配列、追加データ、他項目、条件も複製するので、複製を編集しても元は変わらない）</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            ' MemberwiseClone copies the value fields and the string references, which can be
            ' shared because strings cannot change. It also copies the array references, so the
            ' lines below give every array field its own copy, and editing the clone's arrays
            ' leaves the original alone.
            Dim ClsRet As NSD_DDI_DCI_Item = DirectCast(MemberwiseClone(), NSD_DDI_DCI_Item)
            With ClsRet
                ' ItemInfo_ADDSTYLE elements are copied through their own Clone. They hold only
                ' value and string fields, so each copy is fully separate.
                .Cls_AddStyle = CloneArray(Cls_AddStyle)
                ' Each other item is cloned through this same method, so the copy follows
                ' Cls_OtherItem recursively. The chain must not lead back to an item that is
                ' already being copied.
                .Cls_OtherItem = CloneArray(Cls_OtherItem)
                .Cls_Conditions = CloneArray(Cls_Conditions)
                ' Integer and enum elements are not ICloneable, so for these arrays CloneArray
                ' only returns the array copy. For Str_AutoCalcItemValue the strings are kept as
                ' they are.
                .Int_AutoCalcItemIndex = CloneArray(Int_AutoCalcItemIndex)
                .Int_AutoCalcSubItemIndex = CloneArray(Int_AutoCalcSubItemIndex)
                .Int_AutoCalcSourceIndexNo = CloneArray(Int_AutoCalcSourceIndexNo)
                .Int_AutoCalcItemFormulaNo = CloneArray(Int_AutoCalcItemFormulaNo)
                .Str_AutoCalcItemValue = CloneArray(Str_AutoCalcItemValue)
            End With
            Return ClsRet
        End Function
    End Class

    ''' <summary>条件（値が一覧のどれか（でない）なら、他の項目に値を設定する）</summary>
    Public Class NSD_DDI_DCI_Item_Conditions
        Implements ICloneable

        ''' <summary>比較する値（カンマ区切り）</summary>
        Public Str_Value As String = Nothing
        Public Int_FormulaNo As NSD_D_DDI_FORMULA_NO = NSD_D_DDI_FORMULA_NO.NO_Equal
        ''' <summary>設定先の項目番号</summary>
        Public Int_Change_No As Integer = 0
        Public Str_ChangeValue As String = Nothing
        Public IntCls_SettingStyle As NSD_D_DDI_ITEM_DATA_SETTING_STYLE = NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData

        Public Function Clone() As Object Implements ICloneable.Clone
            ' Every field is a value or a string, so a member-wise copy is already independent of
            ' the original.
            Return MemberwiseClone()
        End Function
    End Class

    ''' <summary>データ変更の対象項目</summary>
    Public Class NSD_DDI_DataChangeInfo
        Implements ICloneable

        Public Cls_ItemList() As NSD_DDI_DCI_Item = Nothing

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim ClsRet As NSD_DDI_DataChangeInfo = DirectCast(MemberwiseClone(), NSD_DDI_DataChangeInfo)
            ' Each item is cloned by NSD_DDI_DCI_Item.Clone, so the copied list shares no items
            ' with the original, down to their own arrays and conditions.
            ClsRet.Cls_ItemList = CloneArray(Cls_ItemList)
            Return ClsRet
        End Function
    End Class

    ''' <summary>項目に追加するデータ（前に付ける文字と、取得位置・変換方法）</summary>
    Public Class ItemInfo_ADDSTYLE
        Implements ICloneable

        Public AddDataStyle As NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_No
        ''' <summary>
        ''' This count starts at 1, not at 0 like the other counts and positions in this class.
        ''' </summary>
        Public AddDataStyleCount As Integer = 1
        Public AddDataString As String = Nothing
        Public DataStateNo As Integer = 0
        Public DataKetaSuu As Integer = 0
        Public DecimalSuu As Integer = 0
        Public ZeroStyle As NSD_D_DDI_ITEM_ZERO_STYLE = NSD_D_DDI_ITEM_ZERO_STYLE.Style_NoChange
        Public GetNoStyle As NSD_D_DDI_ITEM_GET_NO_STYLE = NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AllGet
        Public GetNo As Integer = 0
        Public GetDataStyle As NSD_D_DDI_ITEM_GET_DATA_STYLE = NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_NoChange

        Public Function Clone() As Object Implements ICloneable.Clone
            ' All fields are values or strings, so MemberwiseClone gives a copy that changes
            ' independently.
            Return MemberwiseClone()
        End Function
    End Class

    ''' <summary>配列の複製（要素が ICloneable ならその複製、Nothing は Nothing のまま）</summary>
    Friend Shared Function CloneArray(Of T)(ByVal ClsVal_Array() As T) As T()
        ' Nothing gives Nothing, while an empty array gives a new empty array. Callers therefore
        ' keep the difference between "not set" and "set but empty".
        If ClsVal_Array Is Nothing Then Return Nothing
        ' Array.Clone makes a new array of the same length that holds the same element references.
        ' The loop then swaps in copies of the elements.
        Dim ClsRet() As T = DirectCast(ClsVal_Array.Clone, T())
        For IntLoop As Integer = 0 To ClsRet.Length - 1
            ' When T is a value type, reading an element boxes it. Integer and enum boxes are not
            ' ICloneable, so TryCast gives Nothing and the element stays as copied. A Nothing
            ' element also gives Nothing and stays Nothing.
            Dim ClsOne As ICloneable = TryCast(ClsRet(IntLoop), ICloneable)
            ' Strings are skipped because String.Clone returns the same instance. Example: {itemA,
            ' Nothing, itemB} becomes {copy of itemA, Nothing, copy of itemB}.
            If ClsOne IsNot Nothing AndAlso TypeOf ClsOne IsNot String Then ClsRet(IntLoop) = DirectCast(ClsOne.Clone, T)
        Next
        Return ClsRet
    End Function

End Class
