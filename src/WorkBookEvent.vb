' Holds per-workbook state that ties an add-in object and a Document to a large set of Office
' command bar buttons, each declared WithEvents so that Handles clauses in this class can receive
' its events. The constructor stores both references, calls SetShDfDbEvent(False) on the document
' and creates the two ArrayLists. The button fields all start as Nothing, so no button event can
' reach this instance until a field is assigned. After construction the lists are ready for use,
' while the Excel range and string fields stay unset until other code assigns them.
Option Explicit On

Imports Excel = Microsoft.Office.Interop.Excel
Imports System.IO.IsolatedStorage
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.Office

Partial Public Class WorkBookEvent
    Implements IDisposable

    ''' <summary>
    ''' Set once in the constructor from the doc argument and used there straight away, so it must
    ''' not be Nothing when New is called.
    ''' </summary>
    Private DocClass As Document
    ''' <summary>
    ''' Set from the app argument in the constructor and only stored there; no call is made on it
    ''' during construction.
    ''' </summary>
    Private AppClass As AddinDatalizerClass
    'çÏã∆ã@
    Private SEvent As String
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until assigned; code that reads it needs a Nothing
    ''' check before touching Excel members.
    ''' </summary>
    Private DispIdRange As Excel.Range
    ''' <summary>
    ''' A String field defaults to Nothing rather than an empty string; VB's = "" comparison treats
    ''' Nothing as equal to "", but calling a method on it would throw.
    ''' </summary>
    Private DispSheet As String
    Private DispCells As String
    ''' <summary>
    ''' Nothing until assigned, like DispIdRange.
    ''' </summary>
    Private DrCell As Excel.Range
    ''' <summary>
    ''' Created in the constructor, so it is not Nothing once New returns; ArrayList stores untyped
    ''' Object items, so values taken out need a cast.
    ''' </summary>
    Private DrList As ArrayList
    ''' <summary>
    ''' Integer with no initializer, so it starts at 0.
    ''' </summary>
    Private DrPos As Integer

    ''' <summary>
    ''' Also created in the constructor, starting empty with Count 0.
    ''' </summary>
    Private ItemsGroup As ArrayList

    ''' <summary>
    ''' A Const is fixed at compile time, so every instance sees the same text.
    ''' </summary>
    Private Const SMENU_NAME As String = "DrsumSheetMenu"

    '------ Ç¢ÇÈÇ—Äﬁã[ÇÃì«Ç›çûÇ›
#Region "__IDR_data"
    ''' <summary>
    ''' Assigning a button to a WithEvents field makes VB attach the matching Handles-clause
    ''' handlers to it, and assigning another button or Nothing detaches them from the previous one.
    ''' This means reassigning these fields is what switches the event wiring.
    ''' </summary>
    Private WithEvents Shibori As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents ShiboriSet As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Del As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper1 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper21 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper22 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper23 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper31 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper32 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper41 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper42 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper51 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper52 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper53 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper54 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper61 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper62 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper71 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper81 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper82 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper83 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper84 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper85 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper91 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper92 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper93 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper94 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper95 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper96 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper97 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper98 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper99 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Proper100 As Microsoft.Office.Core.CommandBarButton = Nothing

    ''' <summary>
    ''' Follows the same WithEvents rule as the buttons above: each field receives events only while
    ''' it refers to a live button.
    ''' </summary>
    Private WithEvents Chenge As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Sortc As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents SortcSet As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents SortcSet2 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents SortcIdSet As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents SortcIdRun As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Pcalc As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents PcalPtn As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents LizerCalc As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents ExtLnk As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents SqlCalc As Microsoft.Office.Core.CommandBarButton = Nothing
    '------ BodyÉåÉxÉãÇ∆Bodyæ§í ÉyÅ[ÉiÅ[
    Private WithEvents Drdown As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Drup As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Drtru As Microsoft.Office.Core.CommandBarButton = Nothing

    Private WithEvents Ddetails As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents DCondAdd1 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents DCondAdd2 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents DCondDel As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents DCondSet As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents DCondCopy As Microsoft.Office.Core.CommandBarButton = Nothing

    Private WithEvents MasterLink As Microsoft.Office.Core.CommandBarButton = Nothing

    Private WithEvents DispRank As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Ranking As Microsoft.Office.Core.CommandBarButton = Nothing

    Private WithEvents FilterEdit As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FilterOff As Microsoft.Office.Core.CommandBarButton = Nothing

    Private WithEvents Format1 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Format2 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Format3 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Format4 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents Format5 As Microsoft.Office.Core.CommandBarButton = Nothing

    Private WithEvents FormatSet1 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSet2 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSet3 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSet4 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSet5 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSet6 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSet7 As Microsoft.Office.Core.CommandBarButton = Nothing

    Private WithEvents FormatSetT1 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetT2 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetT3 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetT4 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetT5 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetT7 As Microsoft.Office.Core.CommandBarButton = Nothing

    Private WithEvents FormatSetGT1 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetGT2 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetGT3 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetGT4 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetGT5 As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents FormatSetGT7 As Microsoft.Office.Core.CommandBarButton = Nothing


    ''' <summary>
    ''' Also Nothing at construction, so these buttons raise nothing into this instance until they
    ''' are assigned.
    ''' </summary>
    Private WithEvents DispID As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents DispSheetEv As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents DispCellsEv As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents DispCellsST As Microsoft.Office.Core.CommandBarButton = Nothing
    Private WithEvents DispCellsED As Microsoft.Office.Core.CommandBarButton = Nothing

#End Region

    ''' <summary>
    ''' The order of steps matters: DocClass has to be assigned before SetShDfDbEvent is called on
    ''' it. If doc is Nothing, that call throws a NullReferenceException, so New fails before the
    ''' lists are created and no instance is returned.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal doc As Document)
        MyBase.New()
        AppClass = app
        DocClass = doc
        ' Called with False as the first action on the stored document, before any list exists.
        DocClass.SetShDfDbEvent(False)

        ' Creating both lists here lets later code call Add or read Count without first checking
        ' for Nothing.
        DrList = New ArrayList
        ItemsGroup = New ArrayList
    End Sub

End Class
