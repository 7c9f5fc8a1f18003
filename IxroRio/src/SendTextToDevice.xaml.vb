' A WPF dialog for editing display lines, each a text box tb_text_N paired with an alignment combo
' box cb_align_N, with N starting at 1. A caller may pass a list in through UpdateDisplayTextList
' before the window loads. Loaded copies that list into the controls, Default and Clear refill
' them, and Confirm reads them back and closes with DialogResult True. GetDisplayTextList then
' returns the list, and typed text is held to a weighted length in which CJK ideographs count
' double.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports IxroRio.ImportDll


Partial Public Class SendTextToDevice
	Inherits Window
	''' <summary>
	''' Replaced by UpdateDisplayTextList, shown on load and overwritten by Confirm.
	''' </summary>
	Private m_currentDisplayStrList As DisplayStringList = DisplayStringList.Create()

	''' <summary>
	''' Its ActualLength also sets how many lines Default, Clear and Confirm touch.
	''' </summary>
	Private m_defaultDisplayStrList As DisplayStringList = DisplayStringList.Create()

	''' <summary>
	''' Also used as each box's plain MaxLength, which counts every character as one.
	''' </summary>
	Private Const MaxWeightedLen As Integer = 48
	''' <summary>
	''' Set while ProcessTextLimit writes back trimmed text, so the TextChanged event that write
	''' raises is ignored.
	''' </summary>
	Private _isInternalUpdate As Boolean = False

	Public Sub New()
		InitializeComponent()
		AddHandler Loaded, AddressOf SendTextToDevice_Loaded
	End Sub

	Private Sub SendTextToDevice_Loaded(sender As Object, e As RoutedEventArgs)
		' Indexes 4 to 10 are left unset, which gives blank lines between the top block and the
		' right-aligned block.
		m_defaultDisplayStrList.ActualLength = 14
		m_defaultDisplayStrList.Items(0).Str = "Name: Test User"
		m_defaultDisplayStrList.Items(0).Align = AlignType.ALIGN_LEFT
		m_defaultDisplayStrList.Items(1).Str = "Nationality: USA"
		m_defaultDisplayStrList.Items(1).Align = AlignType.ALIGN_LEFT
		m_defaultDisplayStrList.Items(2).Str = "Certificate Number: A123456789"
		m_defaultDisplayStrList.Items(2).Align = AlignType.ALIGN_LEFT
		m_defaultDisplayStrList.Items(3).Str = "Net Tax Refund: 3,000"
		m_defaultDisplayStrList.Items(3).Align = AlignType.ALIGN_LEFT
		m_defaultDisplayStrList.Items(11).Str = "----------------------------------"
		m_defaultDisplayStrList.Items(11).Align = AlignType.ALIGN_RIGHT
		m_defaultDisplayStrList.Items(12).Str = "Passenger Signature:"
		m_defaultDisplayStrList.Items(12).Align = AlignType.ALIGN_RIGHT
		m_defaultDisplayStrList.Items(13).Str = "4:33:50 PM, December 9, 2025"
		m_defaultDisplayStrList.Items(13).Align = AlignType.ALIGN_RIGHT

		' Fills from the current list, not the defaults. With ActualLength 0, no box is wired for
		' trimming.
		For i As Integer = 0 To m_currentDisplayStrList.ActualLength - 1
			Dim tb As TextBox = TryCast(FindName($"tb_text_{i + 1}"), TextBox)
			If tb IsNot Nothing Then
				' Hooked before Text is assigned, so loaded text over the limit is trimmed at
				' once.
				AddHandler tb.TextChanged, AddressOf EditText_TextChanged
				tb.Text = If(m_currentDisplayStrList.Items(i).Str IsNot Nothing, m_currentDisplayStrList.Items(i).Str, String.Empty)
				tb.MaxLength = MaxWeightedLen
			End If
			Dim cb As ComboBox = TryCast(FindName($"cb_align_{i + 1}"), ComboBox)
			If cb IsNot Nothing Then
				' The combo items must follow the AlignType order, since the enum value is used
				' directly as the index.
				cb.SelectedIndex = CInt(m_currentDisplayStrList.Items(i).Align)
			End If
		Next
		tb_text_1.Focus()
	End Sub

	Private Sub btnDefault_Click(sender As Object, e As RoutedEventArgs)
		For i As Integer = 0 To m_defaultDisplayStrList.ActualLength - 1
			Dim tb As TextBox = TryCast(FindName($"tb_text_{i + 1}"), TextBox)
			If tb IsNot Nothing Then
				tb.Text = If(m_defaultDisplayStrList.Items(i).Str IsNot Nothing, m_defaultDisplayStrList.Items(i).Str, String.Empty)
				tb.MaxLength = MaxWeightedLen
			End If
			Dim cb As ComboBox = TryCast(FindName($"cb_align_{i + 1}"), ComboBox)
			If cb IsNot Nothing Then
				cb.SelectedIndex = CInt(m_defaultDisplayStrList.Items(i).Align)
			End If
		Next
	End Sub

	Private Sub btnClear_Click(sender As Object, e As RoutedEventArgs)
		For i As Integer = 0 To m_defaultDisplayStrList.ActualLength - 1
			Dim tb As TextBox = TryCast(FindName($"tb_text_{i + 1}"), TextBox)
			If tb IsNot Nothing Then
				tb.Text = String.Empty
				tb.MaxLength = MaxWeightedLen
			End If
			Dim cb As ComboBox = TryCast(FindName($"cb_align_{i + 1}"), ComboBox)
			If cb IsNot Nothing Then
				cb.SelectedIndex = 0
			End If
		Next
	End Sub

	Private Sub btnConfirm_Click(sender As Object, e As RoutedEventArgs)
		' The line count comes from the default list, so the result has as many lines as the
		' template whatever count was passed in.
		m_currentDisplayStrList.ActualLength = m_defaultDisplayStrList.ActualLength
		For i As Integer = 0 To m_currentDisplayStrList.ActualLength - 1
			Dim tb As TextBox = TryCast(FindName($"tb_text_{i + 1}"), TextBox)
			If tb IsNot Nothing Then
				m_currentDisplayStrList.Items(i).Str = tb.Text
			End If
			Dim cb As ComboBox = TryCast(FindName($"cb_align_{i + 1}"), ComboBox)
			If cb IsNot Nothing Then
				m_currentDisplayStrList.Items(i).Align = CType(cb.SelectedIndex, AlignType)
			End If
		Next
		Me.DialogResult = True
	End Sub

	Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs)
		Me.DialogResult = False
	End Sub

	''' <summary>
	''' Call this before the window loads for the lines to appear in the controls.
	''' </summary>
	Public Sub UpdateDisplayTextList(displayTextList As DisplayStringList)
		m_currentDisplayStrList = displayTextList
		' The lines are copied, so editing here leaves the caller's list as it was.
		m_currentDisplayStrList.Items = CType(displayTextList.Items.Clone(), DisplayString())
	End Sub

	Public Function GetDisplayTextList() As DisplayStringList
		Dim isEmpty As Boolean = True
		For i As Integer = 0 To m_currentDisplayStrList.ActualLength - 1
			If Not String.IsNullOrEmpty(m_currentDisplayStrList.Items(i).Str) Then
				isEmpty = False
				Exit For
			End If
		Next
		' A list whose lines are all null or empty reports zero lines. The same instance is
		' returned, not a copy.
		If isEmpty Then
			m_currentDisplayStrList.ActualLength = 0
		End If
		Return m_currentDisplayStrList
	End Function

	''' <summary>
	''' Handles text change events and enforces a maximum weighted length constraint.
	''' In this method, Chinese characters are weighted as 2 units, while other characters are weighted as 1 unit.
	''' Characters are added one by one until the total weight reaches MaxWeightedLen; any text beyond this limit is truncated and removed.
	''' </summary>
	Private Sub EditText_TextChanged(sender As Object, e As TextChangedEventArgs)
		' Skip processing if the change is triggered programmatically
		If _isInternalUpdate Then
			Return
		End If

		Dim tb As TextBox = TryCast(sender, TextBox)
		If tb Is Nothing Then
			Return
		End If

		ProcessTextLimit(tb)
	End Sub

	Private Sub ProcessTextLimit(tb As TextBox)
		Dim currentText As String = If(tb.Text, String.Empty)
		Dim currentLength As Integer = 0
		' Starts at the full length, so text within the budget is kept whole.
		Dim cutoffIndex As Integer = currentText.Length

		For i As Integer = 0 To currentText.Length - 1
			Dim ch As Char = currentText(i)
			Dim weightedLen As Integer

			' 直接使用 Unicode 范围判断法（最快）
			' CJK Unified Ideographs: U+4E00 到 U+9FFF
			If ch >= ChrW(&H4E00) AndAlso ch <= ChrW(&H9FFF) Then
				weightedLen = 2
			Else
				weightedLen = 1
			End If

			currentLength += weightedLen
			' Example: 30 Latin letters and then 10 ideographs. The ninth ideograph brings the
			' total to 48 and the tenth to 50, so cutoffIndex is 39 and the kept text weighs
			' exactly 48.
			If currentLength > MaxWeightedLen Then
				cutoffIndex = i
				Exit For
			End If
		Next

		' If a limit violation is found, truncate the text and update the UI
		If currentLength > MaxWeightedLen Then
			Dim newText As String = currentText.Substring(0, cutoffIndex)

			' Assigning Text fires TextChanged again, and the flag makes that nested call return.
			' Finally clears the flag even if the assignment throws.
			_isInternalUpdate = True
			Try
				tb.Text = newText
				tb.CaretIndex = newText.Length
			Finally
				_isInternalUpdate = False
			End Try
		End If
	End Sub
End Class
