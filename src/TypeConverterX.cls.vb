''' <summary>
''' Supplies drop-down lists of localized texts for string properties, with each TypeConverter class
''' after the empty TypeConverterX giving one fixed list. Every one of these classes inherits
''' StringConverter and follows the same three steps. GetStandardValuesSupported returns True, so a
''' caller such as a property grid knows a list is available. GetStandardValues then fills a
''' fixed-size field array from the Datalizer.Strings resources and wraps it in a
''' StandardValuesCollection. GetStandardValuesExclusive returns False, so the user may also type
''' text that is not in the list. No state is shared between classes or instances, because each
''' instance creates its own ResourceManager and array.
''' </summary>
Public Class TypeConverterX

End Class

Public Class TypeConverter01
    Inherits System.ComponentModel.StringConverter
    ''' <summary>
    ''' Texts come from the Datalizer.Strings resources in this assembly, looked up for the current
    ''' UI culture on each call.
    ''' </summary>
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Upper bound 1 gives two slots. Adding a choice means raising this bound as well, or the
    ''' assignment goes out of range.
    ''' </summary>
    Dim _strData(1) As String
    ''' <summary>
    ''' Returning True is what lets the list below be offered at all, because callers that check
    ''' this method first would otherwise never ask GetStandardValues for it.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Refills the same field on every call, so the list follows the current resource texts.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_001")
        ' Array order is display order, so PROP_001 at index 0 appears first. If a key is not
        ' found for the culture or its fallbacks, GetString returns Nothing and that slot holds
        ' Nothing in the list.
        _strData(1) = Rcmgr.GetString("PROP_002")
        ' The collection is built from the whole array, so its count equals the array length, two
        ' here, even when a lookup returned Nothing.
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    ''' <summary>
    ''' False lets the user type a value that is not in the list. Whatever reads this property must
    ''' therefore cope with unlisted text.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class
''' <summary>
''' Same two texts as TypeConverter01 in reverse order, so PROP_002 appears first.
''' </summary>
Public Class TypeConverter02
    Inherits System.ComponentModel.StringConverter
    ''' <summary>
    ''' The field initializer runs once per instance, so each TypeConverter02 holds its own
    ''' ResourceManager even though it uses the same base name as TypeConverter01.
    ''' </summary>
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots, matching the two assignments in GetStandardValues.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The fill-and-wrap steps are the same as in TypeConverter01 and only the key order differs,
    ''' so editing the keys in one class leaves the other unchanged.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_002")
        _strData(1) = Rcmgr.GetString("PROP_001")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    ''' <summary>
    ''' As in TypeConverter01, returning False allows text outside the two listed values.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class
''' <summary>
''' Two-choice list built from PROP_003 and PROP_004, which are also the first two entries of
''' TypeConverter03summary.
''' </summary>
Public Class TypeConverter03
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_003")
        _strData(1) = Rcmgr.GetString("PROP_004")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class


''' <summary>
''' Extends the TypeConverter03 list. Indices 0 and 1 hold the same PROP_003 and PROP_004 texts, and
''' PROP_084 to PROP_086 follow them, giving five choices in all.
''' </summary>
Public Class TypeConverter03summary
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Upper bound 4 gives five slots, one for each text assigned below.
    ''' </summary>
    Dim _strData(4) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_003")
        _strData(1) = Rcmgr.GetString("PROP_004")
        ' The key numbers jump from PROP_004 to PROP_084, but position comes from the slot index
        ' and not from the key, so PROP_084 is shown third.
        _strData(2) = Rcmgr.GetString("PROP_084")
        _strData(3) = Rcmgr.GetString("PROP_085")
        _strData(4) = Rcmgr.GetString("PROP_086")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Two-choice list from PROP_005 and PROP_006, built the same way as TypeConverter01.
''' </summary>
Public Class TypeConverter04
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_005")
        _strData(1) = Rcmgr.GetString("PROP_006")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists only the first three of the PROP_030 to PROP_033 texts; TypeConverter07 lists all four.
''' </summary>
Public Class TypeConverter05
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Upper bound 2 gives three slots for PROP_030 to PROP_032. Adding PROP_033 here would need
    ''' bound 3, which is the size TypeConverter07 uses.
    ''' </summary>
    Dim _strData(2) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_030")
        _strData(1) = Rcmgr.GetString("PROP_031")
        _strData(2) = Rcmgr.GetString("PROP_032")

        ' Returns exactly three entries, one per slot.
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Twelve-entry list drawn from the PMENU_ keys, whereas every other converter here uses PROP_
''' keys.
''' </summary>
Public Class TypeConverter06
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Twelve slots, filled from PMENU_032 to PMENU_043 in order.
    ''' </summary>
    Dim _strData(11) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Each call makes twelve resource lookups, and slot i receives the key numbered 32 plus i. For
    ''' example, slot 11 gets PMENU_043.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PMENU_032")
        _strData(1) = Rcmgr.GetString("PMENU_033")
        _strData(2) = Rcmgr.GetString("PMENU_034")
        _strData(3) = Rcmgr.GetString("PMENU_035")
        _strData(4) = Rcmgr.GetString("PMENU_036")
        _strData(5) = Rcmgr.GetString("PMENU_037")
        _strData(6) = Rcmgr.GetString("PMENU_038")
        _strData(7) = Rcmgr.GetString("PMENU_039")
        _strData(8) = Rcmgr.GetString("PMENU_040")
        _strData(9) = Rcmgr.GetString("PMENU_041")
        _strData(10) = Rcmgr.GetString("PMENU_042")
        _strData(11) = Rcmgr.GetString("PMENU_043")

        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    ''' <summary>
    ''' Returning False means a value that matches none of the twelve texts is not rejected by this
    ''' converter.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class
''' <summary>
''' Lists PROP_030 to PROP_033, the four texts that PropertyUtility.GetIndex3 and GetName3 convert.
''' </summary>
Public Class TypeConverter07
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Upper bound 3 gives four slots, indices 0 to 3, one for each of PROP_030 to PROP_033.
    ''' </summary>
    Dim _strData(3) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_030")
        _strData(1) = Rcmgr.GetString("PROP_031")
        _strData(2) = Rcmgr.GetString("PROP_032")
        _strData(3) = Rcmgr.GetString("PROP_033")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class
''' <summary>
''' Lists PROP_040 and PROP_041, the texts that PropertyUtility.GetIndex2 and GetName2 convert.
''' </summary>
Public Class TypeConverter08
    Inherits System.ComponentModel.StringConverter
    ''' <summary>
    ''' Like the other classes, this loads its own ResourceManager when the instance is created.
    ''' </summary>
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots, for PROP_040 at index 0 and PROP_041 at index 1.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_040")
        _strData(1) = Rcmgr.GetString("PROP_041")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    ''' <summary>
    ''' False keeps the list open to typed text, so code reading the property may see something
    ''' other than the two listed strings.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class
