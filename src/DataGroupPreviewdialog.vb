''' <summary>
''' Fills a read-only list preview of a data group from four string properties that the caller must
''' set before the form loads. comType picks the column layout and the parsing, and comID decides
''' the layout of comData: "0" means newline-separated records, any other value means one flat run
''' of fields. Fields are split on the "*@/-*" marker. For type 1, GetDataPattern expands id and
''' kind pairs through DatalizerApi or the current document. Rows get alternating backgrounds from
''' CreateStripColor, and the row count is appended to the window title.
''' </summary>
Public Class DataGroupPreviewdialog
    ''' <summary>
    ''' Supplies column captions through cSub, the current document through cNowDoc, and the
    ''' frmUtility object the constructor calls.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    Public Sub New(ByVal app As AddinDatalizerClass)
        InitializeComponent()
        appclass = app
        ' appclass must be assigned before this line because the call reaches frmUtility through
        ' it.
        appclass.frmUtility.FormOpacity(Me)
    End Sub
    Private comtitlex As String
    ''' <summary>
    ''' Shown in brackets in the window title after loading and never parsed.
    ''' </summary>
    Public Property comTitle() As String
        Get
            Return comtitlex
        End Get
        Set(ByVal Value As String)
            comtitlex = Value
        End Set
    End Property
    Private comidx As String
    ''' <summary>
    ''' Load compares this only with "0". A Nothing value throws there, and so does a Nothing
    ''' comType.
    ''' </summary>
    Public Property comID() As String
        Get
            Return comidx
        End Get
        Set(ByVal Value As String)
            comidx = Value
        End Set
    End Property
    Private comtypex As String
    ''' <summary>
    ''' Load checks the codes "1", "2", "3", "8", "9" and "10". Types 2, 3, 9 and 10 get three
    ''' columns and all others get two.
    ''' </summary>
    Public Property comType() As String
        Get
            Return comtypex
        End Get
        Set(ByVal Value As String)
            comtypex = Value
        End Set
    End Property
    Private comdatax As String
    ''' <summary>
    ''' Its layout depends on comType and comID, as parsed in Load and GetDataPattern.
    ''' </summary>
    Public Property comData() As String
        Get
            Return comdatax
        End Get
        Set(ByVal Value As String)
            comdatax = Value
        End Set
    End Property
    Private Sub DataGroupPreviewdialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim pats As String()
        Dim lp As Integer
        Dim no As Integer
        Dim dpat_str As String = String.Empty

        If (comType.Equals("2") Or comType.Equals("3") Or comType.Equals("9") Or comType.Equals("10")) Then

            ListView1.Columns(0).Text = appclass.cSub.GetDrsumString("Datalist_002")
            ListView1.Columns(1).Text = appclass.cSub.GetDrsumString("Datalist_011")
            ListView1.Columns(2).Text = appclass.cSub.GetDrsumString("Datalist_012")

            ListView1.Columns(1).Width = 90
            ListView1.Columns(2).Width = 90
            ' The first column takes the width left over after the other two columns and 22 more
            ' pixels. A 400-pixel list gives 400 - (90 + 90 + 22) = 198.
            ListView1.Columns(0).Width = ListView1.Width - (ListView1.Columns(1).Width + ListView1.Columns(2).Width + 22)

        Else

            ' The third column is removed before the captions are set, so afterwards only
            ' Columns(0) and Columns(1) exist.
            ListView1.Columns.RemoveAt(2)
            ListView1.Columns(0).Text = appclass.cSub.GetDrsumString("Datalist_002")
            ListView1.Columns(1).Text = appclass.cSub.GetDrsumString("COMMON_151")
            ListView1.Columns(1).Width = 140
            ListView1.Columns(0).Width = ListView1.Width - (ListView1.Columns(1).Width + 22)
        End If
        Dim ItemX As ListViewItem
        Dim namex As String
        Dim StripFlg As Boolean

        ' Paired with EndUpdate below, so the list redraws once after all rows are added.
        ListView1.BeginUpdate()

        If comID.Equals("0") Then

            If comType.Equals("8") Then

                ' Each non-empty line is one record. Field 0 is a name, field 1 is an optional
                ' qualifier shown in parentheses, and fields from index 2 on are joined with
                ' commas. "A*@/-*B*@/-*x*@/-*y" shows as "A(B)" with "x, y", and a line needs at
                ' least two fields.
                pats = Split(comData, System.Environment.NewLine)
                For lp = 0 To UBound(pats)
                    If pats(lp).Length < 1 Then
                    Else
                        dpat_str = String.Empty
                        Dim clm() As String = Split(pats(lp), "*@/-*")
                        dpat_str = String.Empty
                        For clmx = 2 To UBound(clm)
                            If dpat_str.Length < 1 Then
                                dpat_str = clm(clmx)
                            Else
                                dpat_str &= ", " & clm(clmx)
                            End If
                        Next
                        If clm(1).Length < 1 Then
                            namex = clm(0)
                        Else
                            namex = clm(0) & "(" & clm(1) & ")"
                        End If
                        ' The flag flips before each row is built, so the first row gets
                        ' GhostWhite, the second Lavender, and so on.
                        If StripFlg = False Then
                            StripFlg = True
                        Else
                            StripFlg = False
                        End If
                        ItemX = New ListViewItem(namex)

                        ItemX.SubItems.Add(dpat_str)
                        ItemX.BackColor = CreateStripColor(StripFlg)
                        ListView1.Items.Add(ItemX)
                        no = no + 1
                    End If

                Next

            ElseIf comType.Equals("9") Or comType.Equals("10") Then


                ' Field 0 of each line is ignored and fields 1 to 3 fill the three columns, so a
                ' line needs at least four fields.
                pats = Split(comData, System.Environment.NewLine)
                For lp = 0 To UBound(pats)
                    If pats(lp).Length < 1 Then
                    Else

                        Dim clm() As String = Split(pats(lp), "*@/-*")
                        ItemX = New ListViewItem(clm(1))
                        ItemX.SubItems.Add(clm(2))
                        ItemX.SubItems.Add(clm(3))

                        If StripFlg = False Then
                            StripFlg = True
                        Else
                            StripFlg = False
                        End If
                        ItemX.BackColor = CreateStripColor(StripFlg)
                        ListView1.Items.Add(ItemX)
                        no = no + 1
                    End If

                Next

            End If

        Else

            If comType.Equals("1") Then

                ' Records come back from GetDataPattern already resolved. Only field 0 and the
                ' comma-joined fields from index 2 on are shown, so a record with two or fewer
                ' fields gets an empty second column.
                Dim par As System.Collections.ArrayList = GetDataPattern()
                For lp = 0 To par.Count - 1

                    pats = Split(par(lp), "*@/-*")
                    If StripFlg = False Then
                        StripFlg = True
                    Else
                        StripFlg = False
                    End If
                    dpat_str = String.Empty

                    If pats.Length > 2 Then

                        For lpx = 2 To UBound(pats)
                            If dpat_str.Length < 1 Then
                                dpat_str = pats(lpx)
                            Else
                                dpat_str &= ", " & pats(lpx)
                            End If
                        Next
                    End If
                    ItemX = New ListViewItem(pats(0))
                    ItemX.SubItems.Add(dpat_str)
                    ItemX.BackColor = CreateStripColor(StripFlg)
                    ListView1.Items.Add(ItemX)
                    no = no + 1
                Next

            ElseIf comType.Equals("2") Or comType.Equals("3") Then

                ' Here comData is one flat run of name, value, value triples, and stepping by 3
                ' keeps lp on each name. A triple with an empty name is skipped, such as the
                ' single empty element left after a trailing marker.
                pats = Split(comData, "*@/-*")
                For lp = 0 To UBound(pats) Step 3


                    If pats(lp).Length < 1 Then
                    Else
                        ItemX = New ListViewItem(pats(lp))
                        ItemX.SubItems.Add(pats(lp + 1))
                        ItemX.SubItems.Add(pats(lp + 2))
                        If StripFlg = False Then
                            StripFlg = True
                        Else
                            StripFlg = False
                        End If
                        ItemX.BackColor = CreateStripColor(StripFlg)
                        ListView1.Items.Add(ItemX)
                        no = no + 1
                    End If
                Next

            ElseIf comType.Equals("9") Then


            End If
        End If

        ListView1.EndUpdate()

        ' A title "Preview" with comTitle "G1" and three rows becomes "Preview [G1] 3".
        Me.Text = Me.Text & " [" & comTitle & "] " & no

    End Sub
    ''' <summary>
    ''' Reads comData as id and kind pairs and returns one record per non-empty id, in input order.
    ''' Kinds 8 and 9 are resolved together by one DatalizerApi call, and every other kind is looked
    ''' up one at a time through the current document.
    ''' </summary>
    Private Function GetDataPattern() As System.Collections.ArrayList
        Dim apix As DatalizerApi
        Dim datapats As System.Collections.ArrayList = New System.Collections.ArrayList
        Dim pats As String()
        Dim paths As String()
        Dim dirpats As String()
        Dim prgx As String()
        Dim lp As Integer
        Dim lp1 As Integer
        Dim idstr As String = String.Empty

        ReDim paths(2)
        ReDim prgx(0)

        Dim files() As String = Split(comData, "*@/-*")


        ' Stepping by 2 keeps lp on each id, so every non-empty id must be followed by its kind.
        For lp = 0 To UBound(files) Step 2
            If files(lp).Length < 1 Then
            Else
                datapats.Add(files(lp) & "*@/-*" & files(lp + 1))
                If files(lp + 1).Equals("8") Or files(lp + 1).Equals("9") Then
                    If idstr.Length < 1 Then
                        idstr = files(lp)
                    Else
                        idstr &= "*@/-*" & files(lp)
                    End If
                End If
            End If
        Next
        ' The API object is created only when at least one kind 8 or 9 id exists. idstr carries
        ' those ids joined by the marker, and the reply is split into one line per pattern.
        If idstr.Length > 0 Then
            apix = New DatalizerApi(appclass, appclass.cNowDoc)
            Dim rts As String = apix.RsDataPattern(7, idstr, 0, 0)
            apix.Dispose()
            prgx = Split(rts, System.Environment.NewLine)
        End If

        For lp = 0 To datapats.Count - 1
            pats = Split(datapats(lp), "*@/-*")
            ' The first reply line whose field 0 equals the id replaces the record. With no match
            ' the record stays "id*@/-*kind", which Load shows as the id with an empty second
            ' column.
            If pats(1).Equals("8") Or pats(1).Equals("9") Then
                For lp1 = 0 To UBound(prgx)
                    dirpats = Split(prgx(lp1), "*@/-*")
                    If pats(0).Equals(dirpats(0)) Then
                        datapats(lp) = prgx(lp1)
                        Exit For
                    End If
                Next
            Else


                paths = Split(appclass.cNowDoc.GetDataPatternId(pats(0)), "*@/-*")

                Dim rtstr As String
                ' For kind 0, every field except index 2 is kept, so "a*@/-*b*@/-*c*@/-*d" becomes
                ' "a*@/-*b*@/-*d" and Load shows "a" with "d".
                If pats(1).Equals("0") Then
                    rtstr = String.Empty
                    For lp1 = 0 To UBound(paths)
                        If lp1 = 2 Then

                        Else
                            If rtstr.Length < 1 Then
                                rtstr = paths(lp1)
                            Else
                                rtstr &= "*@/-*" & paths(lp1)
                            End If
                        End If
                    Next
                Else
                    ' Other kinds keep the first two fields and add a fixed label as the third,
                    ' which Load then shows in the second column. paths needs at least two fields
                    ' here.
                    rtstr = paths(0) & "*@/-*" & paths(1) & "*@/-*リンクタイプ"
                End If


                datapats(lp) = rtstr

            End If
        Next

        GetDataPattern = datapats

    End Function


    Private Sub DataGroupPreviewdialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub


    ''' <summary>
    ''' True gives GhostWhite and False gives Lavender. Callers flip the flag for each row to stripe
    ''' the list.
    ''' </summary>
    Private Function CreateStripColor(ByVal f As Boolean) As System.Drawing.Color
        If f = False Then
            CreateStripColor = Color.Lavender
        Else
            CreateStripColor = Color.GhostWhite

        End If
    End Function

    ' Closed, it leaves its owner at once: Mono's finalizer would leave it later, laying the owner out when its images may be freed already.
    Private Sub DataGroupPreviewdialog_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Owner = Nothing
    End Sub
End Class
