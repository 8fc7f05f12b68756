' Edits one SQL function item in a dialog, either creating a new one or updating the one whose
' numeric ID was passed in. Loading sets the window size for the edition, fetches the SQL guide
' list when none is cached, and fills the type and category combos. For an existing item, it
' splits the stored tab-separated record and shows the SQL with bracketed field IDs turned into
' field names. Saving reverses that mapping, checks the input, and passes a tab-joined record to
' AddSqlFunctionCustom. The field-guide dialog and the guide list insert text into the SQL box.
Imports Microsoft.Office.Interop

Public Class SQLFunctionDialog

	'アプリケーションクラス
	Private appclass As AddinDatalizerClass

	'fieldのID
	Private FieldID As String

	Private funcList As ArrayList
	''' <summary>
	''' An empty fID means a new item; any other value must parse as an integer, because
	''' InitializeLoad and GuideGroup convert it with CInt and Integer.Parse.
	''' </summary>
	Public Sub New(ByVal app As AddinDatalizerClass, ByVal fID As String)
		InitializeComponent()
		appclass = app
		FieldID = fID
	End Sub
	''' <summary>
	''' ロード関数
	''' </summary>
	Private Sub SQLFunctionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' InitializeCtrl must run first so the guide list is fetched before CreateSqlCategory, at
		' the end of InitializeLoad, reads the category list.
		Me.InitializeCtrl()
		Me.InitializeLoad()
	End Sub

	''' <summary>
	''' SETボタンクリック
	''' </summary>
	Private Sub Button_Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Set.Click
		Me.CreateSQLFunction()
		' This runs after CreateSQLFunction in every case, whether it saved and closed the dialog
		' or returned early on a failed check.
		appclass.frmUtility.ItemListDialogShow()
	End Sub

	''' <summary>
	''' CANCELボタンクリック
	''' </summary>
	Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
		Me.Close()
	End Sub

	''' <summary>
	''' グループのガイドボタンクリック
	''' </summary>
	Private Sub Button_Guide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Guide.Click
		Me.GuideGroup()
	End Sub

#Region "function"

	''' <summary>
	''' コントロールの初期化
	''' </summary>
	Private Sub InitializeCtrl()
		' The Express edition gets a fixed 210-pixel height and disabled guide controls, and never
		' fetches the guide. Other editions fetch it only while SqlFunctionList is empty, so a
		' list fetched once is reused by later dialogs.
		If Me.appclass.cSub.IsDatalizerExpress Then
			Me.Size = New Drawing.Size(550, 210)
			Me.MaximumSize = New Drawing.Size(1000, 210)
			Me.MinimumSize = New Drawing.Size(550, 210)

			ListView_Sqlguidelist.Enabled = False
			ComboBox_Sqlguidecategory.Enabled = False
			Button_Update.Enabled = False
		Else
			Me.MinimumSize = New Drawing.Size(550, 210)
			If appclass.cSub.SqlFunctionList.Count < 1 Then
				Me.GetSqlGuide()
			End If
		End If
	End Sub

	''' <summary>
	''' ロード関数
	''' </summary>
	Private Sub InitializeLoad()
		Me.CreateComboBoxModel()

		'作成時
		If Me.FieldID.Length < 1 Then
			Me.TextBox_ItemName.Tag = String.Empty
			Me.ComboBox_Model.SelectedIndex = 0

			'更新時
		Else
			'初期値
			If appClass.cNowDoc.CheckSqlFunctionItem(CInt(Me.FieldID), 0) Then
				Me.TextBox_ItemName.Enabled = False
			End If

			Dim AryCustomDataField As String()
			Dim SqlFunctionCustomData As String
			SqlFunctionCustomData = Me.appclass.cNowDoc.GetSqlFunctionCustomData(CInt(Me.FieldID))
			' Record fields are 0 = item ID, 1 = name, 2 = SQL with field IDs in brackets, and 3 =
			' type as an integer, in the same order CreateSQLFunction writes them.
			AryCustomDataField = Split(SqlFunctionCustomData, vbTab)

			Me.TextBox_ItemName.Tag = AryCustomDataField(0)
			Me.TextBox_ItemName.Text = AryCustomDataField(1)
			Me.ComboBox_Model.SelectedItem = Me.appclass.cSub.SqlItemKataToString(Integer.Parse(AryCustomDataField(3)))
			Dim WorkSQL As String = String.Empty
			Dim JYType As String = String.Empty
			Dim StartCount As Integer
			Dim Current_StrPos As Integer
			Dim TempSt As String = String.Empty
			Dim TempSQL As String = String.Empty
			WorkSQL = AryCustomDataField(2)

			''''''''''''''''''''''''''''''''''''''''''''
			'**文字データ読込処理
			Dim j As Integer
			With Me
				' Scans one character at a time and swaps each bracketed ID for the GetJigen2 name
				' of the matching GetJigenId. For example, with "SUM([12])" and j=4, StartCount=7,
				' so the length is 4, the substring is "[12]", and the inner text is "12". Setting
				' j to 7 makes Next resume at 8, just past "]". An ID with no match becomes "[]".
				For j = 0 To WorkSQL.Length - 1
					TempSt = WorkSQL.Substring(j, 1)
					If TempSt.Equals("[") Then
						StartCount = WorkSQL.IndexOf("]", j)
						Current_StrPos = StartCount - j + 1
						' IndexOf returns -1 when no "]" follows, so the lone "[" is copied as is.
						If StartCount > 0 Then
							TempSt = WorkSQL.Substring(j, Current_StrPos)
							TempSt = Mid(TempSt, 2, TempSt.Length - 2)

							Dim jigen_No As Integer
							Dim JigenPtn As String = String.Empty
							TempSQL = String.Empty
							For jigen_No = 0 To appClass.cNowDoc.GetJigenSuu(99) - 1
								JigenPtn = CStr(appClass.cNowDoc.GetJigenId(0, jigen_No))
								If TempSt.Equals(JigenPtn) Then
									TempSQL = appClass.cNowDoc.GetJigen2(CInt(JigenPtn))
									Exit For
								End If
							Next
							TempSt = "[" & TempSQL & "]"
							j = StartCount
						End If
					End If
					JYType = JYType & TempSt
				Next
			End With
			Me.TextBox_SQL.Text = JYType
		End If

		' Selecting index 0 inside CreateSqlCategory raises SelectedIndexChanged, which fills the
		' guide list for the first category.
		Me.CreateSqlCategory()
	End Sub

	''' <summary>
	''' SQLガイドリストの取得
	''' </summary>
	''' <remarks></remarks>
	Private Sub GetSqlGuide()
		Dim appapi As DatalizerApi
		' Callers read the cached lists in cSub right after this returns: InitializeCtrl checks
		' SqlFunctionList, and Button_Update rebuilds the categories.
		appapi = New DatalizerApi(Me.appclass, appclass.cNowDoc)

		appapi.RsGetSqlFunctionList(cClientSettings.Instance.Address)

		appapi.Dispose()
	End Sub

	''' <summary>
	''' SQL関数項目の追加/更新
	''' </summary>
	Private Sub CreateSQLFunction()
		Try
			Dim jgETCCount As Integer
			Dim jgETCStr As String
			Dim AryPromptList As String()
			Dim WorkSQL As String
			Dim JYType As String
			Dim StartCount As Integer
			Dim Current_StrPos As Integer
			Dim TempSt As String

			Dim JYJson As String

			Dim kangoObj As String
			Dim jigenObj As Integer
			Dim flgJigen As Boolean

			flgJigen = False

			' Each check that returns True ends the save with the dialog still open. The order is
			' empty name, name length, SQL text, then duplicate name.
			If Me.TextBox_ItemName.Text.Length < 1 Then
				MsgBox(Me.appclass.cSub.GetDrsumString("MSG_277"), MsgBoxStyle.Exclamation, Me.appclass.cSub.GetDrsumString("MSG_000"))
				Exit Sub
			End If

			'項目名文字数チェック
			If Me.appClass.frmUtility.CheckInputString2(1, Me.TextBox_ItemName.Text) Then
				Exit Sub
			End If
			If Me.appClass.frmUtility.CheckInputString_Custom(1, Me.TextBox_SQL.Text) Then
				Exit Sub
			End If
			'項目名重複チェック
			jgETCStr = CStr(Me.TextBox_ItemName.Tag)
			If jgETCStr.Length = 0 Then
				jgETCStr = "0"
			End If
			If Me.appClass.frmUtility.CheckRepetitionItemName(1, Integer.Parse(jgETCStr), Me.TextBox_ItemName.Text) Then
				Exit Sub
			End If

			' ReDim (8) makes nine slots. Slots 7 and 8 stay Nothing, and String.Join writes them
			' as empty, so the record always has nine tab-separated fields.
			ReDim AryPromptList(8)

			'更新用に値を追加
			AryPromptList(0) = CStr(Me.TextBox_ItemName.Tag)

			'項目名
			AryPromptList(1) = Me.TextBox_ItemName.Text

			''''''''''''''''''''''''''''''''''''''''''''
			'**文字データ読込処理
			WorkSQL = String.Empty
			JYType = String.Empty
			TempSt = String.Empty

			WorkSQL = Me.TextBox_SQL.Text
			Dim i As Integer
			With Me
				' This is the reverse of the load mapping: each bracketed name is compared with
				' GetJigen2 of every field ID and replaced by that ID. Any unknown name gives "[]"
				' and sets flgJigen, so the whole save is refused after the scan.
				For i = 0 To WorkSQL.Length - 1
					TempSt = WorkSQL.Substring(i, 1)
					If TempSt.Equals("[") Then
						StartCount = WorkSQL.IndexOf("]", i)
						Current_StrPos = StartCount - i + 1
						If StartCount > 0 Then
							TempSt = WorkSQL.Substring(i, Current_StrPos)
							TempSt = Mid(TempSt, 2, TempSt.Length - 2)

							kangoObj = String.Empty
							jgETCCount = 0
							For jigenObj = 0 To Me.appClass.cNowDoc.GetJigenTotalEx(3) - 1
								jgETCCount = Me.appClass.cNowDoc.GetJigenId(0, jigenObj)
								If TempSt.Equals(Me.appClass.cNowDoc.GetJigen2(jgETCCount)) Then
									kangoObj = CStr(jgETCCount)
									Exit For
								End If
							Next
							If kangoObj.Length < 1 Then
								flgJigen = True
							End If
							TempSt = "[" & kangoObj & "]"
							i = StartCount
						End If
					End If
					JYType = JYType & TempSt
				Next
			End With
			If flgJigen Then
				MsgBox(Me.appclass.cSub.GetDrsumString("MSG_250"), MsgBoxStyle.Exclamation, Me.appclass.cSub.GetDrsumString("MSG_000"))
				Exit Sub
			End If

			'条件式
			AryPromptList(2) = JYType

			'項目型
			AryPromptList(3) = CStr(Me.appclass.cSub.SqlItemKataToInteger(CStr(Me.ComboBox_Model.SelectedItem)))
			'変更前の項目名を追加
			AryPromptList(4) = String.Empty
			'数式があればここにセット
			AryPromptList(5) = String.Empty
			AryPromptList(6) = String.Empty

			JYJson = String.Join(vbTab, AryPromptList)
			' Field 0 holds the existing item ID, or an empty string for a new item.
			Me.appclass.cNowDoc.AddSqlFunctionCustom(JYJson)

			Me.Close()
		Catch ex As Exception
			' Any exception, such as Integer.Parse failing on a non-numeric Tag, is shown as a
			' message and the dialog stays open.
			MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.appclass.cSub.GetDrsumString("MSG_000"))
		End Try
	End Sub

	''' <summary>
	''' マスタのコンボボックスの値を追加
	''' </summary>
	Private Sub CreateComboBoxModel()

		' A new item selects index 0, so the MODEL_001 text is the default type.
		Me.ComboBox_Model.Items.Clear()

		Me.ComboBox_Model.Items.Add(Me.appclass.cSub.GetDrsumString("MODEL_001"))
		Me.ComboBox_Model.Items.Add(Me.appclass.cSub.GetDrsumString("MODEL_003"))
		Me.ComboBox_Model.Items.Add(Me.appclass.cSub.GetDrsumString("MODEL_004"))
		Me.ComboBox_Model.Items.Add(Me.appclass.cSub.GetDrsumString("MODEL_005"))
		Me.ComboBox_Model.Items.Add(Me.appclass.cSub.GetDrsumString("MODEL_006"))
		Me.ComboBox_Model.Items.Add(Me.appclass.cSub.GetDrsumString("MODEL_007"))
		Me.ComboBox_Model.Items.Add(Me.appclass.cSub.GetDrsumString("MODEL_009"))

	End Sub

	''' <summary>
	''' SQLガイドリストの値を追加
	''' </summary>
	Private Sub GuideGroup()
		Dim FieldID As Integer
		' With no item ID yet, 99999 is passed to the field-guide dialog instead.
		If Me.FieldID.Length > 0 Then
			FieldID = Integer.Parse(Me.FieldID)
		Else
			FieldID = 99999
		End If
		Dim frm As GuideFieldListDialog
		frm = New GuideFieldListDialog(Me.appclass, True, FieldID)
		Try
			'フォームの表示
			frm.ShowDialog()

			'値のセット
			Dim AryFldName() As String
			Dim fldStr As String
			Dim aryStr() As String
			fldStr = String.Empty

			' commonData holds records separated by "*@/-*-*" and fields separated by "*@/-*".
			' Records must be split first because their separator begins with the field separator.
			' Empty records are skipped, and the first field of each is appended as "[name]".
			AryFldName = Split(frm.commonData, "*@/-*-*")
			For i As Integer = 0 To AryFldName.Length - 1

				If AryFldName(i).Length < 1 Then
					Continue For
				End If

				aryStr = Split(AryFldName(i), "*@/-*")

				'項目名を取得
				fldStr = aryStr(0)
				If fldStr.Length > 0 Then
					Me.TextBox_SQL.Text += "[" & fldStr & "]"
				End If
			Next
			'最後にフォーカスを設定
			Me.TextBox_SQL.Focus()
			' Puts the caret at the end so further typing follows the inserted fields.
			Me.TextBox_SQL.SelectionStart = Me.TextBox_SQL.Text.Length
		Finally
			If Not frm Is Nothing Then
				frm.Dispose()
			End If
		End Try

	End Sub

	'  選択インデックスが変更されたときに生じます。
	Private Sub ComboBox_Sqlguidecategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Sqlguidecategory.SelectedIndexChanged
		' Combo index i matches SqlFunctionCategoryIdList(i) because CreateSqlCategory adds the
		' items in list order. Field 0 is the category ID.
		Dim index As Integer = Me.ComboBox_Sqlguidecategory.SelectedIndex
		Dim args() As String = Split(CStr(Me.appclass.cSub.SqlFunctionCategoryIdList(index)), "*@/-*")
		CreateSqllist(args(0))
	End Sub

#End Region

#Region "functionGroup"

	Private Sub CreateSqlCategory()
		Me.ComboBox_Sqlguidecategory.Items.Clear()
		Dim args() As String
		For i As Integer = 0 To Me.appclass.cSub.SqlFunctionCategoryIdList.Count - 1
			args = Split(CStr(Me.appclass.cSub.SqlFunctionCategoryIdList(i)), "*@/-*")
			' Locale 1041 is Japanese, so field 1 is shown. Every other locale shows field 2.
			If Integer.Parse(CStr(cClientSettings.Instance.GetSysLocaleCnv())) = 1041 Then
				Me.ComboBox_Sqlguidecategory.Items.Add(args(1))
			Else
				Me.ComboBox_Sqlguidecategory.Items.Add(args(2))
			End If
		Next
		If Me.ComboBox_Sqlguidecategory.Items.Count > 0 Then
			Me.ComboBox_Sqlguidecategory.SelectedIndex = 0
		End If
	End Sub

	''' <summary>
	''' Each guide entry has field 0 = category ID, field 1 = display name, and field 2 = text.
	''' Field 2 becomes SubItems(1), which the double-click handler inserts.
	''' </summary>
	Private Sub CreateSqllist(ByVal ptn As String)
		Me.ListView_Sqlguidelist.Items.Clear()
		Dim args() As String
		Dim item As ListViewItem
		For i As Integer = 0 To Me.appclass.cSub.SqlFunctionList.Count - 1
			args = Split(CStr(Me.appclass.cSub.SqlFunctionList(i)), "*@/-*")
			If ptn.Equals(args(0)) Then
				item = New ListViewItem(args(1))
				item.SubItems.Add(args(2))
				item.Tag = args(0)
				Me.ListView_Sqlguidelist.Items.Add(item)
			End If
		Next
	End Sub

#End Region

	''' <summary>
	''' SQLガイドリストダブルクリック時に選択値をSQL関数にセットする
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub ListView_Sqlguidelist_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView_Sqlguidelist.MouseDoubleClick
		If Me.ListView_Sqlguidelist.SelectedItems.Count > 0 Then
			Dim index As Integer
			Dim tmpString As String
			Dim getString As String
			Dim retString As String
			tmpString = Me.TextBox_SQL.Text
			getString = Me.ListView_Sqlguidelist.SelectedItems.Item(0).SubItems(1).Text
			' Inserts at the caret: Left takes the first index characters and Mid takes the rest.
			' For example, "AB" with the caret at 1 and "X" gives "AXB". The caret is then set
			' back to index, before the inserted text.
			index = Me.TextBox_SQL.SelectionStart
			retString = Microsoft.VisualBasic.Left(tmpString, index)
			retString += getString
			retString += Microsoft.VisualBasic.Mid(tmpString, index + 1)
			Me.TextBox_SQL.Text = retString
			Me.TextBox_SQL.SelectionStart = index
		End If
	End Sub

	'SQL関数ガイドリストの更新ボタン押下時、リストの再取得及び更新を行う
	Private Sub Button_Update_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Update.Click
		'リストの取得
		Me.GetSqlGuide()
		'リストの更新
		CreateSqlCategory()
	End Sub
End Class
