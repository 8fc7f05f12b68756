''' <summary>
''' Translates setting values between the display strings returned by appclass.cSub.GetDrsumString
''' and the stored form a caller keeps, which is a Boolean, an Integer index or, for some PDF
''' options, a "0"/"1" string. Most settings come as a pair: a GetIndexN or ...ToIndex method turns
''' a display string into a value, and the matching GetNameN or ...ToName method turns it back. Keys
''' are looked up on every call, so results follow whatever text GetDrsumString returns at that
''' moment. The four template methods at the end look up two-part entries in lists held by
''' appclass.cSub.
''' </summary>
Public Class PropertyUtility

    ''' <summary>
    ''' Every method goes through this reference, for its GetDrsumString lookups and for its
    ''' GuidePtn lists. It is set only in the constructor, so a Nothing argument there makes every
    ''' later call throw.
    ''' </summary>
    Public appclass As AddinDatalizerClass

    Sub New(app As AddinDatalizerClass)
        appclass = app
    End Sub
    ''' <summary>
    ''' Returns True only on an exact, case-sensitive match with the PROP_001 text. Any other string
    ''' gives False, and a Nothing argument throws because Equals is called on it.
    ''' </summary>
    Public Function GetIndex1(ByVal _type As String) As Boolean
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_001")) Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' This is the inverse of GetIndex1, where True gives PROP_001 and False gives PROP_002. A
    ''' round trip keeps PROP_001 but turns every other string into PROP_002.
    ''' </summary>
    Public Function GetName1(ByVal _flg As Boolean) As String

        If _flg Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        End If
        Return appclass.cSub.GetDrsumString("PROP_002")

    End Function
    ''' <summary>
    ''' Uses the same True-on-exact-match rule as GetIndex1, but with the PROP_040 key. Its inverse
    ''' returns PROP_041 for False.
    ''' </summary>
    Public Function GetIndex2(ByVal _type As String) As Boolean
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_040")) Then
            Return True
        End If
        Return False
    End Function
    Public Function GetName2(ByVal _flg As Boolean) As String

        If _flg Then
            Return appclass.cSub.GetDrsumString("PROP_040")
        End If
        Return appclass.cSub.GetDrsumString("PROP_041")

    End Function
    ''' <summary>
    ''' Walks the four keys PROP_030 to PROP_033 and returns the position of the first one whose
    ''' text equals _type. If none matches, the loop ends without a Return, so the function gives
    ''' Integer's default 0, the same as a match on PROP_030.
    ''' </summary>
    Public Function GetIndex3(ByVal _type As String) As Integer
        Dim ct As Integer
        For ct = 0 To 3
            ' The key is built by concatenation: ct = 2 gives 30 + 2 = 32, and so "PROP_032".
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & (30 + ct))) Then
                Return ct
            End If
        Next
    End Function
    ''' <summary>
    ''' Builds the key the same way GetIndex3 does, so index 3 maps to "PROP_033". Nothing checks
    ''' the range: index 4 would ask for "PROP_034", a key outside the four that GetIndex3 can
    ''' return.
    ''' </summary>
    Public Function GetName3(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & (30 + _index))
    End Function
    ''' <summary>
    ''' Works like GetIndex3 over the two keys PROP_042 and PROP_043. No match falls through to the
    ''' default 0.
    ''' </summary>
    Public Function GetIndex4(ByVal _type As String) As Integer
        Dim ct As Integer
        For ct = 0 To 1
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & (42 + ct))) Then
                Return ct
            End If
        Next
    End Function
    ''' <summary>
    ''' Index 0 gives "PROP_042" and index 1 gives "PROP_043". Other indexes build keys outside that
    ''' pair.
    ''' </summary>
    Public Function GetName4(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & (42 + _index))
    End Function
    ''' <summary>
    ''' Only the PROP_045 text gives 1, and everything else gives 0. That makes 0 the fallback and
    ''' ties it to PROP_046 in GetName5.
    ''' </summary>
    Public Function GetIndex5(ByVal _type As String) As Integer

        If _type.Equals(appclass.cSub.GetDrsumString("PROP_045")) Then
            Return 1
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Any index other than 1, including negative or large ones, gives the PROP_046 text.
    ''' </summary>
    Public Function GetName5(ByVal _index As Integer) As String
        If _index = 1 Then
            Return appclass.cSub.GetDrsumString("PROP_045")
        Else
            Return appclass.cSub.GetDrsumString("PROP_046")
        End If
    End Function
    ''' <summary>
    ''' Works like GetIndex3 over PROP_047 and PROP_048. An unmatched string gives 0.
    ''' </summary>
    Public Function GetIndex6(ByVal _type As String) As Integer
        Dim ct As Integer
        For ct = 0 To 1
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & (47 + ct))) Then
                Return ct
            End If
        Next
    End Function
    Public Function GetName6(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & (47 + _index))
    End Function
    ''' <summary>
    ''' Works like GetIndex3 over the three keys PROP_049 to PROP_051. An unmatched string gives 0.
    ''' </summary>
    Public Function GetIndex7(ByVal _type As String) As Integer
        Dim ct As Integer
        For ct = 0 To 2
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & (49 + ct))) Then
                Return ct
            End If
        Next
    End Function
    ''' <summary>
    ''' Index 2 maps to 49 + 2 = 51, and so to "PROP_051".
    ''' </summary>
    Public Function GetName7(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & (49 + _index))
    End Function
    ''' <summary>
    ''' PROP_030 is also the key at index 0 of GetIndex3, so one display text can feed both
    ''' settings.
    ''' </summary>
    Public Function GetIndex8(ByVal _type As String) As Boolean
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_030")) Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' True gives PROP_030 and False gives PROP_031, the same texts GetName3 returns for indexes 0
    ''' and 1.
    ''' </summary>
    Public Function GetName8(ByVal _index As Boolean) As String
        If _index Then
            Return appclass.cSub.GetDrsumString("PROP_030")
        End If
        Return appclass.cSub.GetDrsumString("PROP_031")
    End Function
    ''' <summary>
    ''' Matches the same key as GetIndex1, so the two always return the same value for the same
    ''' input.
    ''' </summary>
    Public Function GetIndex9(ByVal _type As String) As Boolean
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_001")) Then
            Return True
        End If
        Return False
    End Function
    Public Function GetName9(ByVal _index As Boolean) As String
        If _index Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        End If
        Return appclass.cSub.GetDrsumString("PROP_002")
    End Function
    ''' <summary>
    ''' Works like GetIndex3 over PROP_052 to PROP_054. An unmatched string gives 0.
    ''' </summary>
    Public Function GetIndex10(ByVal _type As String) As Integer
        Dim ct As Integer
        For ct = 0 To 2
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & (52 + ct))) Then
                Return ct
            End If
        Next
    End Function
    Public Function GetName10(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & (52 + _index))
    End Function
    ''' <summary>
    ''' This is the Integer form of the PROP_001/PROP_002 flag: a PROP_001 match gives 1, and
    ''' anything else gives 0.
    ''' </summary>
    Public Function GetAllRunToIndex(ByVal _type As String) As Integer

        If _type.Equals(appclass.cSub.GetDrsumString("PROP_001")) Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Function GetAllRunToName(ByVal _index As Integer) As String
        If _index = 1 Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        Else
            Return appclass.cSub.GetDrsumString("PROP_002")
        End If
    End Function
    ''' <summary>
    ''' Select Case compares _type with each key's text in turn, and the first case that matches
    ''' wins. Both the PROP_067 text and any unmatched string give 5, so the result is always in the
    ''' range 1 to 5.
    ''' </summary>
    Public Function GetSyoShikiKetaIdToIndex(ByVal _type As String) As Integer

        Select Case _type
            Case appclass.cSub.GetDrsumString("PROP_057")
                Return 1
            Case appclass.cSub.GetDrsumString("PROP_058")
                Return 2
            Case appclass.cSub.GetDrsumString("PROP_059")
                Return 3
            Case appclass.cSub.GetDrsumString("PROP_060")
                Return 4
            Case appclass.cSub.GetDrsumString("PROP_067")
                Return 5
            Case Else
                Return 5
        End Select
    End Function
    ''' <summary>
    ''' Indexes 1 to 4 map to PROP_057 to PROP_060. Index 5 and every other index give PROP_067,
    ''' which mirrors the catch-all 5 in GetSyoShikiKetaIdToIndex.
    ''' </summary>
    Public Function GetSyoShikiKetaIdToName(ByVal _index As Integer) As String

        Dim _str As String = String.Empty
        Select Case _index
            Case 1
                _str = appclass.cSub.GetDrsumString("PROP_057")
            Case 2
                _str = appclass.cSub.GetDrsumString("PROP_058")
            Case 3
                _str = appclass.cSub.GetDrsumString("PROP_059")
            Case 4
                _str = appclass.cSub.GetDrsumString("PROP_060")
            Case 5
                _str = appclass.cSub.GetDrsumString("PROP_067")
            Case Else
                _str = appclass.cSub.GetDrsumString("PROP_067")
        End Select
        Return _str

    End Function

    ''' <summary>
    ''' The polarity is inverted compared with the other flags. Only the PROP_055 text gives False,
    ''' and every other string, PROP_056 included, gives True.
    ''' </summary>
    Public Function GetTotalDispSetToIndex(ByVal _type As String) As Boolean

        If _type.Equals(appclass.cSub.GetDrsumString("PROP_055")) Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' True gives PROP_056 and False gives PROP_055, so an unrecognised string read by the method
    ''' above comes back as PROP_056.
    ''' </summary>
    Public Function GetTotalDispSetToName(ByVal _index As Boolean) As String
        If _index Then
            Return appclass.cSub.GetDrsumString("PROP_056")
        Else
            Return appclass.cSub.GetDrsumString("PROP_055")
        End If
    End Function
    ''' <summary>
    ''' True only on an exact match with the PROP_061 text. GetBaseEditToName returns PROP_062 for
    ''' False.
    ''' </summary>
    Public Function GetBaseEditToIndex(ByVal _type As String) As Boolean

        If _type.Equals(appclass.cSub.GetDrsumString("PROP_061")) Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function GetBaseEditToName(ByVal _index As Boolean) As String
        If _index Then
            Return appclass.cSub.GetDrsumString("PROP_061")
        Else
            Return appclass.cSub.GetDrsumString("PROP_062")
        End If
    End Function
    ''' <summary>
    ''' The PROP_063 text gives 0, and any other string gives 1. So 1 is the fallback here, not 0.
    ''' </summary>
    Public Function GetRunExcelModeToIndex(ByVal _type As String) As Integer
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_063")) Then
            Return 0
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Index 0 gives PROP_063, and every other index gives PROP_064.
    ''' </summary>
    Public Function GetRunExcelModeToName(ByVal _index As Integer) As String
        If _index = 0 Then
            Return appclass.cSub.GetDrsumString("PROP_063")
        Else
            Return appclass.cSub.GetDrsumString("PROP_064")
        End If
    End Function
    ''' <summary>
    ''' This is the same 1/0 mapping on PROP_001 as GetAllRunToIndex.
    ''' </summary>
    Public Function GetUpdateControlToIndex(ByVal _type As String) As Integer
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_001")) Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Function GetUpdateControlToName(ByVal _index As Integer) As String
        If _index = 1 Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        Else
            Return appclass.cSub.GetDrsumString("PROP_002")
        End If
    End Function
    ''' <summary>
    ''' Only the values 0 and 2 are produced: PROP_001 gives 2, while PROP_002 and any unmatched
    ''' string give 0. Index 1 never comes out of this method.
    ''' </summary>
    Function GetMdiFirstSumModeToIndex(ByVal str As String) As Integer
        Select Case str
            Case appclass.cSub.GetDrsumString("PROP_002")
                Return 0
            Case appclass.cSub.GetDrsumString("PROP_001")
                Return 2
            Case Else
                Return 0
        End Select
    End Function
    Function GetMdiFirstSumModeToName(index As Integer) As String
        Select Case index
            Case 0
                Return appclass.cSub.GetDrsumString("PROP_002")
            Case 2
                Return appclass.cSub.GetDrsumString("PROP_001")
            Case Else
                Return 0
        End Select
    End Function


    ''' <summary>
    ''' The Integer mapping here is inverted: only the PROP_002 text gives 0, and any other string,
    ''' unrecognised ones included, gives 1.
    ''' </summary>
    Public Function GetSequenceBlankDeletionToIndex(ByVal _type As String) As Integer

        If _type.Equals(appclass.cSub.GetDrsumString("PROP_002")) Then
            Return 0
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Index 1 gives PROP_001. Every other index gives PROP_002, so the round trip is consistent
    ''' for the values 0 and 1.
    ''' </summary>
    Public Function GetSequenceBlankDeletionToName(ByVal _index As Integer) As String
        If _index = 1 Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        Else
            Return appclass.cSub.GetDrsumString("PROP_002")
        End If
    End Function
    ''' <summary>
    ''' The keys are not in numeric order: PROP_066, PROP_070, PROP_068 and PROP_069 map to 0, 1, 2
    ''' and 3. Any unmatched string gives 0, the same as PROP_066.
    ''' </summary>
    Public Function GetExtErrorActionToIndex(ByVal _type As String) As Integer

        Select Case _type
            Case appclass.cSub.GetDrsumString("PROP_066")
                Return 0
            Case appclass.cSub.GetDrsumString("PROP_070")
                Return 1
            Case appclass.cSub.GetDrsumString("PROP_068")
                Return 2
            Case appclass.cSub.GetDrsumString("PROP_069")
                Return 3
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' This is the exact inverse of the key order above. An index outside 0 to 3 falls back to
    ''' PROP_066.
    ''' </summary>
    Public Function GetExtErrorActionToName(ByVal _index As Integer) As String
        Dim _str As String
        Select Case _index
            Case 0
                _str = appclass.cSub.GetDrsumString("PROP_066")
            Case 1
                _str = appclass.cSub.GetDrsumString("PROP_070")
            Case 2
                _str = appclass.cSub.GetDrsumString("PROP_068")
            Case 3
                _str = appclass.cSub.GetDrsumString("PROP_069")
            Case Else
                _str = appclass.cSub.GetDrsumString("PROP_066")
        End Select
        Return _str
    End Function
    ''' <summary>
    ''' PROP_074 gives 0 and PROP_075 gives 1. Any unmatched string gives 0.
    ''' </summary>
    Public Function GetCsvEncodeTypeToIndex(ByVal _type As String) As Integer

        Select Case _type
            Case appclass.cSub.GetDrsumString("PROP_074")
                Return 0
            Case appclass.cSub.GetDrsumString("PROP_075")
                Return 1
            Case Else
                Return 0
        End Select
    End Function
    Public Function GetCsvEncodeTypeToName(ByVal _index As Integer) As String
        Dim _str As String
        Select Case _index
            Case 0
                _str = appclass.cSub.GetDrsumString("PROP_074")
            Case 1
                _str = appclass.cSub.GetDrsumString("PROP_075")
            Case Else
                _str = appclass.cSub.GetDrsumString("PROP_074")
        End Select
        Return _str
    End Function
    ''' <summary>
    ''' Uses the same two keys, PROP_074 and PROP_075, as the CSV encode setting. Both settings
    ''' therefore show the same pair of display texts.
    ''' </summary>
    Public Function GetMdiSortBaseToIndex(ByVal _type As String) As Integer
        Select Case _type
            Case appclass.cSub.GetDrsumString("PROP_074")
                Return 0
            Case appclass.cSub.GetDrsumString("PROP_075")
                Return 1
            Case Else
                Return 0
        End Select
    End Function
    Public Function GetMdiSortBaseToName(ByVal _index As Integer) As String
        Dim _str As String
        Select Case _index
            Case 0
                _str = appclass.cSub.GetDrsumString("PROP_074")
            Case 1
                _str = appclass.cSub.GetDrsumString("PROP_075")
            Case Else
                _str = appclass.cSub.GetDrsumString("PROP_074")
        End Select
        Return _str
    End Function
    ''' <summary>
    ''' PROP_076 gives 0 and PROP_077 gives 1. Anything else gives 0.
    ''' </summary>
    Public Function GetCsvFileRunToIndex(ByVal _type As String) As Integer
        Select Case _type
            Case appclass.cSub.GetDrsumString("PROP_076")
                Return 0
            Case appclass.cSub.GetDrsumString("PROP_077")
                Return 1
            Case Else
                Return 0
        End Select
    End Function
    Public Function GetCsvFileRunToName(ByVal _index As Integer) As String
        Dim _str As String
        Select Case _index
            Case 0
                _str = appclass.cSub.GetDrsumString("PROP_076")
            Case 1
                _str = appclass.cSub.GetDrsumString("PROP_077")
            Case Else
                _str = appclass.cSub.GetDrsumString("PROP_076")
        End Select
        Return _str
    End Function

    ''' <summary>
    ''' PROP_078, PROP_079 and PROP_080 map to 0, 1 and 2. Any unmatched string gives 0.
    ''' </summary>
    Function GetCacheModeToIndex(ByVal str As String) As Integer
        Select Case str
            Case appclass.cSub.GetDrsumString("PROP_078")
                Return 0
            Case appclass.cSub.GetDrsumString("PROP_079")
                Return 1
            Case appclass.cSub.GetDrsumString("PROP_080")
                Return 2
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Unlike most ...ToName methods, an index outside 0 to 2 gives String.Empty rather than the
    ''' first key's text.
    ''' </summary>
    Function GetCacheModeToName(index As Integer) As String
        Select Case index
            Case 0
                Return appclass.cSub.GetDrsumString("PROP_078")
            Case 1
                Return appclass.cSub.GetDrsumString("PROP_079")
            Case 2
                Return appclass.cSub.GetDrsumString("PROP_080")
            Case Else
                Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' PROP_081, PROP_082 and PROP_083 map to 0, 1 and 2. Any unmatched string gives 0.
    ''' </summary>
    Function GetCalcDirectionToIndex(ByVal str As String) As Integer
        Select Case str
            Case appclass.cSub.GetDrsumString("PROP_081")
                Return 0
            Case appclass.cSub.GetDrsumString("PROP_082")
                Return 1
            Case appclass.cSub.GetDrsumString("PROP_083")
                Return 2
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' An index outside 0 to 2 gives String.Empty, the same as in GetCacheModeToName.
    ''' </summary>
    Function GetCalcDirectionToName(index As Integer) As String
        Select Case index
            Case 0
                Return appclass.cSub.GetDrsumString("PROP_081")
            Case 1
                Return appclass.cSub.GetDrsumString("PROP_082")
            Case 2
                Return appclass.cSub.GetDrsumString("PROP_083")
            Case Else
                Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' PROP_087 to PROP_090 map to 0 to 3 in key order. Any unmatched string gives 0.
    ''' </summary>
    Function GetSheetClearTypeToIndex(ByVal value As String) As Integer
        Select Case value
            Case appclass.cSub.GetDrsumString("PROP_087")
                Return 0
            Case appclass.cSub.GetDrsumString("PROP_088")
                Return 1
            Case appclass.cSub.GetDrsumString("PROP_089")
                Return 2
            Case appclass.cSub.GetDrsumString("PROP_090")
                Return 3
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' An index outside 0 to 3 falls back to PROP_087, which matches the catch-all 0 in the method
    ''' above.
    ''' </summary>
    Function GetSheetClearTypeToName(index As Integer) As String
        Select Case index
            Case 0
                Return appclass.cSub.GetDrsumString("PROP_087")
            Case 1
                Return appclass.cSub.GetDrsumString("PROP_088")
            Case 2
                Return appclass.cSub.GetDrsumString("PROP_089")
            Case 3
                Return appclass.cSub.GetDrsumString("PROP_090")
            Case Else
                Return appclass.cSub.GetDrsumString("PROP_087")
        End Select
    End Function
    ''' <summary>
    ''' Returns the string "0" or "1", not a number, and the mapping is inverted: a PROP_001 match
    ''' gives "0", and any other string gives "1".
    ''' </summary>
    Function GetPdfLeftTrimToIndex(ByVal str As String) As String
        If str.Equals(appclass.cSub.GetDrsumString("PROP_001")) Then
            Return "0"
        Else
            Return "1"
        End If
    End Function
    ''' <summary>
    ''' Only the exact string "0" gives PROP_001. Any other value, "1" or anything else, gives
    ''' PROP_002, which keeps the round trip with GetPdfLeftTrimToIndex consistent.
    ''' </summary>
    Function GetPdfLeftTrimToName(ByVal value As String) As String
        If value.Equals("0") Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        Else
            Return appclass.cSub.GetDrsumString("PROP_002")
        End If
    End Function

    ''' <summary>
    ''' Only the PROP_002 text gives "0", and every other string gives "1". This is the reverse of
    ''' the left-trim mapping.
    ''' </summary>
    Function GetPdfDBILineNumberToIndex(ByVal str As String) As String
        If str.Equals(appclass.cSub.GetDrsumString("PROP_002")) Then
            Return "0"
        Else
            Return "1"
        End If
    End Function
    ''' <summary>
    ''' Only "1" gives PROP_001, and any other value gives PROP_002.
    ''' </summary>
    Function GetPdfDBILineNumberToName(ByVal value As String) As String
        If value.Equals("1") Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        Else
            Return appclass.cSub.GetDrsumString("PROP_002")
        End If
    End Function

    ''' <summary>
    ''' Each list entry holds two parts joined by the "*@/-*" delimiter. When id is 0, value is
    ''' matched against the second part and the first part is returned; any other id matches the
    ''' first part and returns the second. Only the first matching entry counts, and the result is
    ''' String.Empty when nothing matches.
    ''' </summary>
    Function GetPdfMDITemplate(ByVal id As Integer, ByVal value As String) As String
        Dim strArr() As String
        Dim ct As Integer
        Dim tmp As String = String.Empty
        Try
            For ct = 0 To appclass.cSub.GuidePtnPdfMdiList.Count - 1
                ' Empty entries are skipped before splitting, so they are never indexed.
                If appclass.cSub.GuidePtnPdfMdiList(ct).ToString.Length > 0 Then
                    ' An entry without the delimiter splits into a single element, so reading
                    ' strArr(1) throws.
                    strArr = Split(appclass.cSub.GuidePtnPdfMdiList(ct), "*@/-*")
                    If id = 0 Then
                        If value.Equals(strArr(1)) Then
                            tmp = strArr(0)
                            Exit For
                        End If
                    Else
                        If value.Equals(strArr(0)) Then
                            tmp = strArr(1)
                            Exit For
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception, such as a one-part entry or a Nothing value, ends the search and
            ' gives an empty result instead of propagating.
            tmp = ""
        End Try
        Return tmp
    End Function

    ''' <summary>
    ''' This is the same two-way lookup as GetPdfMDITemplate, run over GuidePtnPdfDbiList, with the
    ''' same first-match-wins rule and the same empty result on no match or on any exception.
    ''' </summary>
    Function GetPdfDBITemplate(ByVal id As Integer, ByVal value As String) As String
        Dim strArr() As String
        Dim ct As Integer
        Dim tmp As String = String.Empty
        Try
            For ct = 0 To appclass.cSub.GuidePtnPdfDbiList.Count - 1
                If appclass.cSub.GuidePtnPdfDbiList(ct).ToString.Length > 0 Then
                    strArr = Split(appclass.cSub.GuidePtnPdfDbiList(ct), "*@/-*")
                    If id = 0 Then
                        If value.Equals(strArr(1)) Then
                            tmp = strArr(0)
                            Exit For
                        End If
                    Else
                        If value.Equals(strArr(0)) Then
                            tmp = strArr(1)
                            Exit For
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            tmp = ""
        End Try
        Return tmp
    End Function

    ''' <summary>
    ''' Uses the same id-driven two-way lookup over GuidePtnPdfFontList, but has no Try block. A
    ''' one-part entry or a Nothing value therefore raises an exception to the caller instead of
    ''' giving an empty string.
    ''' </summary>
    Function GetPdfFontType(ByVal id As Integer, ByVal value As String) As String
        Dim strArr() As String
        Dim ct As Integer
        Dim tmp As String = String.Empty
        For ct = 0 To appclass.cSub.GuidePtnPdfFontList.Count - 1
            If appclass.cSub.GuidePtnPdfFontList(ct).ToString.Length > 0 Then
                strArr = Split(appclass.cSub.GuidePtnPdfFontList(ct), "*@/-*")
                If id = 0 Then
                    If value.Equals(strArr(1)) Then
                        tmp = strArr(0)
                        Exit For
                    End If
                Else
                    If value.Equals(strArr(0)) Then
                        tmp = strArr(1)
                        Exit For
                    End If
                End If
            End If
        Next
        Return tmp
    End Function

    ''' <summary>
    ''' Performs the same lookup over GuidePtnBgColorList, also without a Try block, so lookup
    ''' errors reach the caller. When nothing matches, the result is String.Empty.
    ''' </summary>
    Function GetPdfBgColorTemplate(ByVal id As Integer, ByVal value As String) As String
        Dim strArr() As String
        Dim ct As Integer
        Dim tmp As String = String.Empty
        For ct = 0 To appclass.cSub.GuidePtnBgColorList.Count - 1
            If appclass.cSub.GuidePtnBgColorList(ct).ToString.Length > 0 Then
                strArr = Split(appclass.cSub.GuidePtnBgColorList(ct), "*@/-*")
                If id = 0 Then
                    If value.Equals(strArr(1)) Then
                        tmp = strArr(0)
                        Exit For
                    End If
                Else
                    If value.Equals(strArr(0)) Then
                        tmp = strArr(1)
                        Exit For
                    End If
                End If
            End If
        Next
        Return tmp
    End Function
End Class
