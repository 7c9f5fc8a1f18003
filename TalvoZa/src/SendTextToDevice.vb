Imports ImportDll

Public Class SendTextToDevice
    Private m_currentDisplayStrList As DisplayStringList = DisplayStringList.Create()
    Private m_defaultDisplayStrList As DisplayStringList = DisplayStringList.Create()

    Private Const LINE_COUNT As Integer = 14
    Private Const MaxWeightedLen As Integer = 48
    Private _isInternalUpdate As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' Set form start position
        Me.StartPosition = FormStartPosition.CenterParent
        AddHandler Me.Load, AddressOf SendTextToDeviceForm_Load
        AddHandler btnDefault.Click, AddressOf btnDefault_Click
        AddHandler btnClear.Click, AddressOf btnClear_Click
        AddHandler btnConfirm.Click, AddressOf btnConfirm_Click
        AddHandler btnCancel.Click, AddressOf btnCancel_Click
    End Sub


    ' Form_Load event handler: Load initial data
    Private Sub SendTextToDeviceForm_Load(sender As Object, e As EventArgs)
        ' Initialize m_defaultDisplayStrList with suggested default values
        m_defaultDisplayStrList.ActualLength = LINE_COUNT

        ' Default text for 14 lines
        m_defaultDisplayStrList.Items(0).Str = "Name: Test User"
        m_defaultDisplayStrList.Items(0).Align = ImportDll.AlignType.ALIGN_LEFT
        m_defaultDisplayStrList.Items(1).Str = "Nationality: USA"
        m_defaultDisplayStrList.Items(1).Align = ImportDll.AlignType.ALIGN_LEFT
        m_defaultDisplayStrList.Items(2).Str = "Certificate Number: A123456789"
        m_defaultDisplayStrList.Items(2).Align = ImportDll.AlignType.ALIGN_LEFT
        m_defaultDisplayStrList.Items(3).Str = "Net Tax Refund: 3,000"
        m_defaultDisplayStrList.Items(3).Align = ImportDll.AlignType.ALIGN_LEFT
        m_defaultDisplayStrList.Items(11).Str = "----------------------------------"
        m_defaultDisplayStrList.Items(11).Align = ImportDll.AlignType.ALIGN_RIGHT
        m_defaultDisplayStrList.Items(12).Str = "Passenger Signature:"
        m_defaultDisplayStrList.Items(12).Align = ImportDll.AlignType.ALIGN_RIGHT
        m_defaultDisplayStrList.Items(13).Str = "4:33:50 PM, December 9, 2025"
        m_defaultDisplayStrList.Items(13).Align = ImportDll.AlignType.ALIGN_RIGHT

        ' An empty list (for example after GetDisplayTextList zeroed it) is opened with all 14
        ' lines editable.
        If m_currentDisplayStrList.ActualLength <= 0 Then
            m_currentDisplayStrList.ActualLength = LINE_COUNT
        End If

        For i As Integer = 0 To LINE_COUNT - 1
            Dim tb = FindTextBox(i + 1)
            If tb IsNot Nothing Then
                ' Removing first keeps one TextChanged handler per box if Load runs again.
                RemoveHandler tb.TextChanged, AddressOf Tb_TextChanged
                AddHandler tb.TextChanged, AddressOf Tb_TextChanged
                ' MaxLength counts characters, not weight; 30 CJK chars pass it yet weigh 60, so
                ' ProcessTextLimit still has to cut them.
                tb.MaxLength = MaxWeightedLen
                ' This Text assignment is not guarded by _isInternalUpdate, so a passed-in line
                ' over 48 weight units is cut here.
                tb.Text = If(m_currentDisplayStrList.Items(i).Str, String.Empty)
            End If
            Dim cb = FindComboBox(i + 1)
            If cb IsNot Nothing Then
                EnsureAlignComboItems(cb)
                ' Combo index and AlignType value are used as each other here and in
                ' btnConfirm_Click. The item order in EnsureAlignComboItems must match AlignType's
                ' 0, 1, 2.
                Dim alignValue As Integer = CInt(m_currentDisplayStrList.Items(i).Align)
                If alignValue < ImportDll.AlignType.ALIGN_LEFT OrElse alignValue > ImportDll.AlignType.ALIGN_RIGHT Then
                    alignValue = ImportDll.AlignType.ALIGN_LEFT
                End If
                cb.SelectedIndex = alignValue
            End If
        Next

        Dim firstTb = FindTextBox(1)
        If firstTb IsNot Nothing Then
            firstTb.Focus()
        End If
    End Sub

    ' Default button Click event: Restore suggested default values
    Private Sub btnDefault_Click(sender As Object, e As EventArgs)
        ' The flag suppresses the weighted-length check while the sample lines are written in.
        _isInternalUpdate = True
        Try
            ' Relies on Load having set ActualLength to LINE_COUNT; the sample lines left unset
            ' come through the If fallback when Str is Nothing.
            For i As Integer = 0 To m_defaultDisplayStrList.ActualLength - 1
                Dim tb = FindTextBox(i + 1)
                If tb IsNot Nothing Then
                    tb.MaxLength = MaxWeightedLen
                    tb.Text = If(m_defaultDisplayStrList.Items(i).Str, String.Empty)
                End If
                Dim cb = FindComboBox(i + 1)
                If cb IsNot Nothing Then
                    EnsureAlignComboItems(cb)
                    cb.SelectedIndex = CInt(m_defaultDisplayStrList.Items(i).Align)
                End If
            Next
        Finally
            _isInternalUpdate = False
        End Try
    End Sub

    ' Clear button Click event: Clear all input
    Private Sub btnClear_Click(sender As Object, e As EventArgs)
        _isInternalUpdate = True
        Try
            ' Uses the default list's ActualLength (LINE_COUNT after Load) so all 14 boxes are
            ' cleared.
            For i As Integer = 0 To m_defaultDisplayStrList.ActualLength - 1
                Dim tb = FindTextBox(i + 1)
                If tb IsNot Nothing Then
                    tb.MaxLength = MaxWeightedLen
                    tb.Text = String.Empty
                End If
                Dim cb = FindComboBox(i + 1)
                If cb IsNot Nothing Then
                    EnsureAlignComboItems(cb)
                    cb.SelectedIndex = 0
                End If
            Next
        Finally
            _isInternalUpdate = False
        End Try
    End Sub

    ' Confirm button Click event: Convert input to displayTextList and close form
    Private Sub btnConfirm_Click(sender As Object, e As EventArgs)
        ' Convert input to displayTextList
        m_currentDisplayStrList.ActualLength = LINE_COUNT
        For i As Integer = 0 To m_currentDisplayStrList.ActualLength - 1
            Dim tb = FindTextBox(i + 1)
            If tb IsNot Nothing Then
                m_currentDisplayStrList.Items(i).Str = If(tb.Text, String.Empty)
            End If

            Dim cb = FindComboBox(i + 1)
            If cb IsNot Nothing Then
                Dim sel As Integer = cb.SelectedIndex
                ' With no selection, the line is saved as left aligned.
                If sel < 0 Then
                    sel = 0
                End If
                m_currentDisplayStrList.Items(i).Align = CType(sel, ImportDll.AlignType)
            End If
        Next

        ' Set form result to OK and close
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ' Cancel button Click event: Discard input and close form
    Private Sub btnCancel_Click(sender As Object, e As EventArgs)
        ' Set form result to Cancel and close
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ' Method to update current display text list
    Public Sub UpdateDisplayTextList(displayTextList As DisplayStringList)
        m_currentDisplayStrList = displayTextList
        ' The lines are copied, so editing here leaves the caller's list as it was.
        m_currentDisplayStrList.Items = CType(displayTextList.Items.Clone(), DisplayString())
    End Sub

    ' Method to get current display text list (if all are empty strings, set ActualLength to 0)
    Public Function GetDisplayTextList() As DisplayStringList
        ' Check if all text in displayTextList is empty strings
        Dim allEmpty As Boolean = True
        ' A list with only empty lines goes back with ActualLength 0, and the stored list itself
        ' is changed.
        For i As Integer = 0 To m_currentDisplayStrList.ActualLength - 1
            If Not String.IsNullOrEmpty(m_currentDisplayStrList.Items(i).Str) Then
                allEmpty = False
                Exit For
            End If
        Next

        ' If all are empty strings, set ActualLength to 0
        If allEmpty Then
            m_currentDisplayStrList.ActualLength = 0
        End If

        Return m_currentDisplayStrList
    End Function

    ' TextChanged event handler: Each time user input changes, process 48-bit length limit check
    Private Sub Tb_TextChanged(sender As Object, e As EventArgs)
        If _isInternalUpdate Then
            Return
        End If

        Dim tb = TryCast(sender, TextBox)
        If tb Is Nothing Then
            Return
        End If

        ProcessTextLimit(tb)
    End Sub

    ' Text processing logic handling 48-bit length limit and CJK character statistics
    ' Rules: CJK double characters counted as 2 bits, total cannot exceed 48 bits
    Private Sub ProcessTextLimit(tb As TextBox)
        Dim text As String = If(tb.Text, String.Empty)
        Dim currentLen As Integer = 0
        Dim cutIndex As Integer = text.Length

        For i As Integer = 0 To text.Length - 1
            Dim c As Char = text(i)

            ' CJK Unified Ideographs and other wide characters count as 2 (Range roughly 4E00-9FFF)
            If c >= ChrW(&H4E00) AndAlso c <= ChrW(&H9FFF) Then
                currentLen += 2
            Else
                currentLen += 1
            End If

            ' Stops at the first overflow, so cutIndex marks where the valid prefix ends. The text
            ' after it is never counted.
            If currentLen > MaxWeightedLen Then
                cutIndex = i
                Exit For
            End If
        Next

        If currentLen > MaxWeightedLen Then
            Dim validText As String = text.Substring(0, cutIndex)
            ' Setting Text raises TextChanged again; the flag makes Tb_TextChanged return instead
            ' of re-entering this check.
            _isInternalUpdate = True
            Try
                tb.Text = validText
                ' Puts the caret at the end of the cut text.
                tb.SelectionStart = tb.Text.Length
                tb.SelectionLength = 0
            Finally
                _isInternalUpdate = False
            End Try
        End If
    End Sub

    ' Helper method: Find TextBox control by index
    Private Function FindTextBox(index As Integer) As TextBox
        ' Searches child controls by name. A renamed control returns Nothing, and its line is
        ' skipped silently.
        Dim controls = Me.Controls.Find(String.Format("tb_text_{0}", index), True)
        If controls IsNot Nothing AndAlso controls.Length > 0 Then
            Return TryCast(controls(0), TextBox)
        End If
        Return Nothing
    End Function

    ' Helper method: Find ComboBox control by index
    Private Function FindComboBox(index As Integer) As ComboBox
        Dim controls = Me.Controls.Find(String.Format("cb_align_{0}", index), True)
        If controls IsNot Nothing AndAlso controls.Length > 0 Then
            Return TryCast(controls(0), ComboBox)
        End If
        Return Nothing
    End Function

    Private Sub EnsureAlignComboItems(cb As ComboBox)
        ' With exactly three items it returns early, so repeated calls don't add duplicates; any
        ' other count is rebuilt.
        If cb.Items IsNot Nothing AndAlso cb.Items.Count = 3 Then
            Return
        End If

        cb.Items.Clear()
        cb.DropDownStyle = ComboBoxStyle.DropDownList
        cb.Items.Add("Left Alignment")
        cb.Items.Add("Center Alignment")
        cb.Items.Add("Right Alignment")

        ' Clearing the items leaves no selection; index 0 keeps a valid alignment selected.
        If cb.SelectedIndex < 0 Then
            cb.SelectedIndex = 0
        End If
    End Sub
End Class
