''' <summary>
''' Lists the texts of SyuukeiLayout: PropertyUtility.GetName4 and GetIndex4 (0 and 1).
''' </summary>
Public Class TypeConverter09
    Inherits System.ComponentModel.StringConverter
    ''' <summary>
    ''' Each converter instance creates its own ResourceManager over the Datalizer.Strings resources
    ''' of this assembly. GetString looks up the current UI culture, so the drop-down shows texts in
    ''' the language the add-in runs in.
    ''' </summary>
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Visual Basic sizes an array by its upper bound, so (1) gives two slots, 0 and 1, one for
    ''' each index value the list stands for.
    ''' </summary>
    Dim _strData(1) As String
    ''' <summary>
    ''' Returning True makes the property grid show a drop-down button for the property and call
    ''' GetStandardValues to fill it.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The texts are fetched on every call, not when the converter is built, so a change of UI
    ''' culture shows the next time the list opens. Each text's slot in the array is the index it
    ''' stands for, so swapping two assignments swaps their meanings.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_042")
        _strData(1) = Rcmgr.GetString("PROP_043")
        ' The collection is built from the field array just refreshed, so its order is the order
        ' of the assignments above.
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    ''' <summary>
    ''' False makes the list non-exclusive: the grid still lets the user type text that is not among
    ''' these entries and passes it on as the value.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of SyuukeiGSortCId1: PropertyUtility.GetName5 and GetIndex5 (PROP_045 is 1,
''' anything else 0).
''' </summary>
Public Class TypeConverter10
    Inherits System.ComponentModel.StringConverter
    ''' <summary>
    ''' Same resource source as the other converters here, so all the lists follow one culture.
    ''' </summary>
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' PROP_045 sits in the first slot, so the list opens with the text the mapping above treats as
    ''' 1. Slot position is not the index here.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_045")
        _strData(1) = Rcmgr.GetString("PROP_046")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    ''' <summary>
    ''' Non-exclusive, so typed text other than the two entries is also accepted by the grid.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of SyuukeiRSortCId1: PropertyUtility.GetName6 and GetIndex6 (0 and 1).
''' </summary>
Public Class TypeConverter11
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots, one per value of the mapping named above.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' PROP_047 in slot 0 and PROP_048 in slot 1 match indexes 0 and 1 directly.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_047")
        _strData(1) = Rcmgr.GetString("PROP_048")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of SyosuuType: PropertyUtility.GetName7 and GetIndex7 (0 to 2).
''' </summary>
Public Class TypeConverter12
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Upper bound 2 gives three slots, for indexes 0, 1 and 2.
    ''' </summary>
    Dim _strData(2) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Three consecutive keys fill the slots in index order: PROP_049 is 0, PROP_050 is 1 and
    ''' PROP_051 is 2.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_049")
        _strData(1) = Rcmgr.GetString("PROP_050")
        _strData(2) = Rcmgr.GetString("PROP_051")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of AutoRun: PropertyUtility.GetName10 and GetIndex10 (0 to 2).
''' </summary>
Public Class TypeConverter13
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Three slots again, for the indexes 0 to 2 of this mapping.
    ''' </summary>
    Dim _strData(2) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' PROP_052 to PROP_054 go into slots 0 to 2 in that order. Adding a fourth choice needs a
    ''' larger array as well as another assignment.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_052")
        _strData(1) = Rcmgr.GetString("PROP_053")
        _strData(2) = Rcmgr.GetString("PROP_054")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of TotalDispSet: PropertyUtility.GetTotalDispSetToName and ToIndex (PROP_055 is
''' False, PROP_056 True).
''' </summary>
Public Class TypeConverter14
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots, one for each Boolean value.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Slot 0 holds the False text and slot 1 the True text, so the list reads False first.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_055")
        _strData(1) = Rcmgr.GetString("PROP_056")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of SyoShikiKetaId: PropertyUtility.GetSyoShikiKetaIdToName and ToIndex, in code
''' order 1 to 5.
''' </summary>
Public Class TypeConverter15
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Upper bound 4 gives five slots for codes 1 to 5, so slot n holds code n + 1. For example,
    ''' slot 4 holds code 5.
    ''' </summary>
    Dim _strData(4) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Codes start at 1 here, not 0, so the slot number is one less than the code it lists.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_057")
        _strData(1) = Rcmgr.GetString("PROP_058")
        _strData(2) = Rcmgr.GetString("PROP_059")
        _strData(3) = Rcmgr.GetString("PROP_060")
        ' The fifth text is PROP_067, not the next key in sequence. Keys need not be consecutive;
        ' only the slot order decides which code a text lists.
        _strData(4) = Rcmgr.GetString("PROP_067")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of BaseEditToName: PropertyUtility.GetBaseEditToName and ToIndex (PROP_061 is
''' True).
''' </summary>
Public Class TypeConverter16
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots; the PROP_061 text in slot 0 is the one read as True.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Unlike TypeConverter14, the True text comes first here.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_061")
        _strData(1) = Rcmgr.GetString("PROP_062")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of RunExcelMode: PropertyUtility.GetRunExcelModeToName and ToIndex (0 and 1).
''' </summary>
Public Class TypeConverter17
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots, for indexes 0 and 1.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' PROP_063 is index 0 and PROP_064 index 1, in slot order.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_063")
        _strData(1) = Rcmgr.GetString("PROP_064")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of TotalClassification and TotalSort. Their setters ignore the value and open
''' the summary dialogs, so the one entry is the COMMON_023 choice that starts them.
''' </summary>
Public Class TypeConverter18
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Upper bound 0 gives a single slot.
    ''' </summary>
    Dim _strData(0) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The one entry only starts the dialogs; since the list is non-exclusive, the grid also lets
    ''' other text be typed.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("COMMON_023")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of StartKiten. The setter takes COMMON_038 as the request to pick the cell on
''' the sheet; any other text is typed as a cell address.
''' </summary>
Public Class TypeConverter20
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' A single slot holds the one fixed choice.
    ''' </summary>
    Dim _strData(0) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Only the pick-on-sheet choice is listed; cell addresses are never offered as entries.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("COMMON_038")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    ''' <summary>
    ''' False is what lets the user type a cell address next to the one listed choice. An exclusive
    ''' list would allow only COMMON_038.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of MacroName. The setter ignores the value and opens MacroDialog, so the one
''' entry is the COMMON_023 choice that starts it.
''' </summary>
Public Class TypeConverter21
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' One slot, as in TypeConverter18.
    ''' </summary>
    Dim _strData(0) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' COMMON_023 is shared with TypeConverter18 and TypeConverter_Select, so changing that
    ''' resource text changes all three lists.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("COMMON_023")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of ExtErrorAction: PropertyUtility.GetExtErrorActionToName and ToIndex, in code
''' order 0 to 3.
''' </summary>
Public Class TypeConverter22
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Upper bound 3 gives four slots, for codes 0 to 3.
    ''' </summary>
    Dim _strData(3) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The assignments run PROP_066, PROP_070, PROP_068, PROP_069, so slot 1 holds PROP_070 and
    ''' slot 2 PROP_068. Putting the keys in numeric order would change which code each text lists.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_066")
        _strData(1) = Rcmgr.GetString("PROP_070")
        _strData(2) = Rcmgr.GetString("PROP_068")
        _strData(3) = Rcmgr.GetString("PROP_069")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of MdiFirstSumMode: PropertyUtility.GetMdiFirstSumModeToName and ToIndex, in
''' code order 0 and 2.
''' </summary>
Public Class TypeConverter23
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots, but the codes they list are 0 and 2, so the slot number is not the code.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' PROP_002 comes before PROP_001: slot 0 lists code 0 and slot 1 lists code 2, so code 1 never
    ''' appears in this list.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_002")
        _strData(1) = Rcmgr.GetString("PROP_001")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of Sheet, GroupName, SyuukeiGyoArrangement, FreezePanes and CacheLimit. Choosing
''' COMMON_023 makes their setters open the matching dialog.
''' </summary>
Public Class TypeConverter_Select
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' One slot for the single choice used by several properties.
    ''' </summary>
    Dim _strData(0) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The same single entry serves Sheet, GroupName, SyuukeiGyoArrangement, FreezePanes and
    ''' CacheLimit; each property's setter decides which dialog the choice opens.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("COMMON_023")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of CsvFileRun: PropertyUtility.GetCsvFileRunToName and ToIndex (0 and 1).
''' </summary>
Public Class TypeConverter_CsvFileRun
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots, for indexes 0 and 1.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' PROP_076 in slot 0 and PROP_077 in slot 1 match the index order.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_076")
        _strData(1) = Rcmgr.GetString("PROP_077")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of SheetClearType: PropertyUtility.GetSheetClearTypeToName and ToIndex (0 to 3).
''' </summary>
Public Class TypeConverter_SheetClearType
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Four slots, for indexes 0 to 3.
    ''' </summary>
    Dim _strData(3) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' PROP_087 to PROP_090 fill the slots in index order, one key per slot.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_087")
        _strData(1) = Rcmgr.GetString("PROP_088")
        _strData(2) = Rcmgr.GetString("PROP_089")
        _strData(3) = Rcmgr.GetString("PROP_090")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of CsvEncodeType: PropertyUtility.GetCsvEncodeTypeToName and ToIndex (0 and 1).
''' </summary>
Public Class TypeConverter_CsvEncodeType
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots, for indexes 0 and 1.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' These keys are also used by TypeConverter_MdiSortBase, so a change to either resource text
    ''' shows in both lists.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_074")
        _strData(1) = Rcmgr.GetString("PROP_075")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of MdiSortBase: PropertyUtility.GetMdiSortBaseToName and ToIndex, which convert
''' the same PROP_074 and PROP_075 texts.
''' </summary>
Public Class TypeConverter_MdiSortBase
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Two slots holding the same keys as TypeConverter_CsvEncodeType.
    ''' </summary>
    Dim _strData(1) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The entries and their order match TypeConverter_CsvEncodeType exactly, so both properties
    ''' list the same two texts.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_074")
        _strData(1) = Rcmgr.GetString("PROP_075")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of CalcDirection: PropertyUtility.GetCalcDirectionToName and ToIndex (0 to 2).
''' </summary>
Public Class TypeConverter_CalcDirection
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Three slots, for indexes 0 to 2.
    ''' </summary>
    Dim _strData(2) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' PROP_081 to PROP_083 fill slots 0 to 2 in index order.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_081")
        _strData(1) = Rcmgr.GetString("PROP_082")
        _strData(2) = Rcmgr.GetString("PROP_083")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the texts of CacheMode: PropertyUtility.GetCacheModeToName and ToIndex (0 to 2).
''' </summary>
Public Class TypeConverter_CacheMode
    Inherits System.ComponentModel.StringConverter
    Dim Rcmgr As New System.Resources.ResourceManager("Datalizer.Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Three slots, for indexes 0 to 2.
    ''' </summary>
    Dim _strData(2) As String
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' PROP_078 to PROP_080 fill slots 0 to 2 in index order.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        _strData(0) = Rcmgr.GetString("PROP_078")
        _strData(1) = Rcmgr.GetString("PROP_079")
        _strData(2) = Rcmgr.GetString("PROP_080")
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_strData)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Base of the PDF page lists. Each entry of a CommonSub guide list is "code*@/-*name"; the grid
''' shows and stores the name, and PropertyUtility turns it back into the code when the page is
''' saved. The lists are read at the moment the drop-down opens, so they follow PDFSettingDialog's
''' updates.
''' </summary>
Public MustInherit Class TypeConverter_PdfList
    Inherits System.ComponentModel.StringConverter

    ''' <summary>
    ''' Each subclass returns the CommonSub list it lists. The list must not be Nothing, because For
    ''' Each over Nothing throws.
    ''' </summary>
    Protected MustOverride Function GetGuideList(ByVal cSub As CommonSub) As System.Collections.ArrayList

    ''' <summary>
    ''' True makes the grid show a drop-down, even when the guide list produces no names.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Unlike the fixed converters, nothing is stored in a field: a new list is built on each call
    ''' from the current guide entries, so the number of entries can change from one opening to the
    ''' next.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        '---継承クラス内で値ドロップダウンリストを作成
        Dim strData As New System.Collections.ArrayList
        Dim strArr() As String
        ' The add-in's App and its cSub must already exist when the drop-down opens; the base
        ' class reads them directly, and each subclass only picks which list to read.
        For Each entry As Object In GetGuideList(Globals.ThisAddIn.App.cSub)
            ' The separator splits an entry into the code and the name, so "12*@/-*Name" gives
            ' {"12", "Name"} and only "Name" is listed. If an entry holds the separator twice,
            ' only the part between the first and second separator is used.
            strArr = Split(CStr(entry), "*@/-*")
            ' Empty entries and entries without a name are left out, as PDFSettingDialog skips them.
            If strArr.Length > 1 Then strData.Add(strArr(1))
        Next
        ' If no entry has a name, the collection is empty and the drop-down opens with nothing in
        ' it.
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(strData)
    End Function
    ''' <summary>
    ''' False still allows typing a name that is not in the guide list.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Lists the names of CommonSub.GuidePtnPdfMdiList for PdfMDITemplate, which
''' PropertyUtility.GetPdfMDITemplate converts.
''' </summary>
Public Class TypeConverter_PdfMdiTempList
    Inherits TypeConverter_PdfList
    ''' <summary>
    ''' The list is read from cSub each time the drop-down opens, so entries added in
    ''' PDFSettingDialog appear without rebuilding the converter.
    ''' </summary>
    Protected Overrides Function GetGuideList(ByVal cSub As CommonSub) As System.Collections.ArrayList
        Return cSub.GuidePtnPdfMdiList
    End Function
End Class

''' <summary>
''' Lists the names of CommonSub.GuidePtnPdfDbiList for PdfDBITemplate, which
''' PropertyUtility.GetPdfDBITemplate converts.
''' </summary>
Public Class TypeConverter_PdfDbiTempList
    Inherits TypeConverter_PdfList
    ''' <summary>
    ''' Same pattern as the MDI list, reading the DBI guide list instead.
    ''' </summary>
    Protected Overrides Function GetGuideList(ByVal cSub As CommonSub) As System.Collections.ArrayList
        Return cSub.GuidePtnPdfDbiList
    End Function
End Class

''' <summary>
''' Lists the names of CommonSub.GuidePtnPdfFontList for PdfFontType, which
''' PropertyUtility.GetPdfFontType converts.
''' </summary>
Public Class TypeConverter_PdfFontList
    Inherits TypeConverter_PdfList
    ''' <summary>
    ''' The font names come from the font guide list, split the same way by the base class.
    ''' </summary>
    Protected Overrides Function GetGuideList(ByVal cSub As CommonSub) As System.Collections.ArrayList
        Return cSub.GuidePtnPdfFontList
    End Function
End Class

''' <summary>
''' Lists the names of CommonSub.GuidePtnBgColorList for PdfBgColorTemplate, which
''' PropertyUtility.GetPdfBgColorTemplate converts.
''' </summary>
Public Class TypeConverter_PdfBgColorList
    Inherits TypeConverter_PdfList
    ''' <summary>
    ''' The background-colour guide list uses the same "code*@/-*name" entry format as the other PDF
    ''' lists, so the base class splits it the same way.
    ''' </summary>
    Protected Overrides Function GetGuideList(ByVal cSub As CommonSub) As System.Collections.ArrayList
        Return cSub.GuidePtnBgColorList
    End Function
End Class
