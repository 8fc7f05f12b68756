' Reads, writes and deletes custom document properties of the active workbook, storing new values
' as non-linked string properties. A missing property reads back as an empty string. The Ex and
' delete variants turn any error into an empty result or False instead of raising it.
' CustomDocumentLoad replays the name/value pairs queued in CusTomList through SetCustomDocumentEx
' and then empties the list.
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class CommonSub : Implements IDisposable

    Public Sub CustomDocumentLoad()
        Dim p As String
        Dim K As String
        Dim bSavedFlag As Boolean

        ' Remember the saved state so that adding properties during the replay does not leave the
        ' workbook marked as changed; it is restored at the end.
        bSavedFlag = AppClass.Saved
        Dim vIndex As Integer
        vIndex = CusTomList.Count
        If vIndex <> 0 Then
            ' CusTomList holds alternating names and values, so six entries give three pairs:
            ' (0,1), (2,3) and (4,5).
            vIndex = vIndex / 2

            Dim i As Integer
            For i = 0 To vIndex - 1
                p = CusTomList.Item(i * 2)
                K = CusTomList.Item(i * 2 + 1)
                ' The Boolean result is ignored, so a pair whose Add fails is skipped without
                ' notice.
                SetCustomDocumentEx(p, K)
            Next
        End If
        ' The list is cleared even if some pairs failed, so those pairs are not retried.
        CusTomList.Clear()

        AppClass.Saved = bSavedFlag

    End Sub


    Public Function GetCustomDocument(ByVal Cname As String) As String

        Dim bFlag As Boolean = False
        Dim CustomProperty As Microsoft.Office.Core.DocumentProperty
        Dim Kvalue As String = ""

        For Each CustomProperty In _
         AppClass.ThisApplication.ActiveWorkbook.CustomDocumentProperties
            ' Names are matched case-insensitively before the indexed read, so an absent name
            ' yields the empty string rather than an exception.
            If LCase(Cname).Equals(LCase(CustomProperty.Name)) Then

                bFlag = True
                Exit For
            End If
        Next
        If bFlag = True Then

            Kvalue = AppClass.ThisApplication.ActiveWorkbook.CustomDocumentProperties(Cname).Value

        End If
        Return Kvalue
    End Function

    Public Function GetCustomDocumentEx(ByVal Cname As String) As String
        Dim KValue As String

        Try
            KValue = AppClass.ThisApplication.ActiveWorkbook.CustomDocumentProperties(Cname).Value
        Catch
            KValue = ""
        End Try

        Return KValue

    End Function

    Public Sub SetCustomDocument(ByVal Cname As String, ByVal Data As String)

        Dim bFlag As Boolean
        Dim KValue As String

        bFlag = False
        KValue = ""
        Try
            ' A successful read shows the property exists; an exception sends the value to Add
            ' instead.
            KValue = AppClass.ThisApplication.ActiveWorkbook.CustomDocumentProperties(Cname).Value()
            bFlag = True

        Catch ex As Exception
        End Try


        KValue = Data
        If bFlag = True Then

            AppClass.ThisApplication.ActiveWorkbook.CustomDocumentProperties(Cname).Value = KValue

        Else
            AppClass.ThisApplication.ActiveWorkbook.CustomDocumentProperties.Add( _
            name:=Cname, _
            LinkToContent:=False, _
            Type:=Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, Value:=KValue)
        End If


    End Sub

    Public Function SetCustomDocumentEx(ByVal Cname As String, ByVal Data As String) As Boolean

        Dim KValue As String
        SetCustomDocumentEx = True

        KValue = Data
        Try
            ' This only calls Add, so it never changes the value of an existing property.
            AppClass.ThisApplication.ActiveWorkbook.CustomDocumentProperties.Add( _
              name:=Cname, _
              LinkToContent:=False, _
              Type:=Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, Value:=Data)
        Catch
            SetCustomDocumentEx = False
        End Try


    End Function

    Public Function DeleteCustomDocument(ByVal Cname As String) As Boolean
        DeleteCustomDocument = True
        Try
            ' Any failure, such as an unknown name, returns False instead of raising.
            AppClass.ThisApplication.ActiveWorkbook.CustomDocumentProperties(Cname).Delete()
        Catch
            DeleteCustomDocument = False
        End Try
    End Function

End Class
