' Stores the add-in object and a SearchConditionDialog, both passed to its constructor, in two
' private fields.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic
Public Class ExtractionConditionUtility

    Private appclass As AddinDatalizerClass
    Private comForm As SearchConditionDialog


    Public Sub New(ByVal app As AddinDatalizerClass, ByVal frm As SearchConditionDialog)

        appclass = app
        comForm = frm

    End Sub

End Class
