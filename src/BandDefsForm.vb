Imports System.Drawing.Printing
Friend Class BandDefsForm
    Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
	''' <summary>
	''' Holds the single shared form that DefInstance hands out, created on first read.
	''' </summary>
	Private Shared m_vb6FormDefInstance As BandDefsForm
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' The first Get builds the form and later Gets return that same object; the flag stays True
	''' only while the constructor runs. Assigning Nothing makes the next Get build a new form.
	''' </summary>
	Public Shared Property DefInstance() As BandDefsForm
		Get
			If m_vb6FormDefInstance Is Nothing Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New BandDefsForm()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As BandDefsForm)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 
	
	
    ''' <summary>
    ''' Stores the edited end value for the selected band; with nothing selected, the text is
    ''' ignored.
    ''' </summary>
    Private Sub BandEndBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbBandEnd.TextChanged
        Dim bandnum As Short
        Dim Value As Single
        Try
            ' Val reads the leading number, so "12abc" gives 12. A negative result is stored as 1,
            ' not 0.
            Value = CSng(Val(tbBandEnd.Text)) 'Returns 0 if nonnumeric text.
            If Value < 0 Then Value = 1
        Catch
            Value = 1
        End Try
        If cbxBands.SelectedIndex > -1 Then
            bandnum = CShort(cbxBands.SelectedIndex)
            ' The combo index is the array index, so item "Band1" at index 0 writes element 0.
            gBandEndArray(bandnum) = Value
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the end handler, writing to gBandStartArray instead.
    ''' </summary>
    Private Sub BandStartBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbBandStart.TextChanged
        Dim bandnum As Short
        Dim Value As Single
        Try
            Value = CSng(Val(tbBandStart.Text)) 'Returns 0 if nonnumeric text.
            If Value < 0 Then Value = 1
        Catch
            Value = 1
        End Try
        If cbxBands.SelectedIndex > -1 Then
            bandnum = CShort(cbxBands.SelectedIndex)
            gBandStartArray(bandnum) = Value
        End If
    End Sub
    Private Sub BandDefsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Setting the text fires NumOfBandsBox_TextChanged, which fills the band list for the
        ' current count.
        tbNumBands.Text = FILEUTIL.CleanInt(gIndexVal.NumBands)
        tbNumBands.Focus()
    End Sub
    Private Sub BandDefsForm_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' The closed handler calls WriteIni, so edits are saved however the dialog closes.
        WriteIni()
    End Sub
    Private Sub cbxBands_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxBands.SelectedIndexChanged
        Dim bandnum As Short
        If cbxBands.SelectedIndex < 0 Then Exit Sub
        bandnum = CShort(cbxBands.SelectedIndex)
        ' Assigning both boxes fires their TextChanged handlers, which write the same values back
        ' to the arrays.
        tbBandStart.Text = CleanSingle(gBandStartArray(bandnum))
        tbBandEnd.Text = CleanSingle(gBandEndArray(bandnum))
    End Sub
    ''' <summary>
    ''' Keeps the combo items and both arrays sized to the typed band count, capped at 100.
    ''' </summary>
    Private Sub NumOfBandsBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbNumBands.TextChanged
        Dim Value As Integer
        Dim i As Short
        Try
            Value = CInt(Val(tbNumBands.Text))
            If Value < 0 Then Value = 0
        Catch
            Exit Sub
        End Try
        If Value > 100 Then
            ' Rewriting the text re-enters this handler with 100, which then resizes everything.
            tbNumBands.Text = CleanInt(CShort(100))
            Exit Sub
        End If
        If Value = 0 Then GoTo SetArraySizes
        If Value <> cbxBands.Items.Count Then
            gIndexVal.NumBands = CShort(Value)
            ' ReDim takes an upper bound, so 5 bands give 6 elements (0 to 5), and Preserve keeps
            ' the existing values.
            ReDim Preserve gBandStartArray(gIndexVal.NumBands)
            ReDim Preserve gBandEndArray(gIndexVal.NumBands)
        End If
        If cbxBands.Items.Count < gIndexVal.NumBands Then 'add band items
            For i = cbxBands.Items.Count + 1 To gIndexVal.NumBands
                cbxBands.Items.Add("Band" & CleanInt(i))
            Next i
        Else 'deleting items
            ' Removing at index NumBands each pass shortens the list from the tail; with 8 items
            ' and 5 bands, three passes remove indexes 5, 5 and 5.
            For i = gIndexVal.NumBands To cbxBands.Items.Count - 1
                cbxBands.Items.RemoveAt(gIndexVal.NumBands)
            Next i
        End If
SetArraySizes:
        ' Only the literal text "0" clears the list. Text such as "00", "-3" or "abc" also yields
        ' 0 but leaves the bands unchanged.
        If tbNumBands.Text = "0" Then
            Do Until cbxBands.Items.Count <= 0
                cbxBands.Items.RemoveAt(0)
            Loop
            gIndexVal.NumBands = 0
            ReDim Preserve gBandStartArray(gIndexVal.NumBands)
            ReDim Preserve gBandEndArray(gIndexVal.NumBands)
        End If
    End Sub
    
	''' <summary>
	''' On a modal dialog, setting DialogResult closes the form, so Escape cancels and Enter
	''' accepts.
	''' </summary>
	Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
		Select Case Asc(e.KeyChar)
			Case KEY_ESCAPE
				Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Case KEY_ENTER
				Me.DialogResult = System.Windows.Forms.DialogResult.OK
		End Select
	End Sub
	''' <summary>
	''' Inside the inputs only Escape closes the form, so Enter does not accept from here.
	''' </summary>
	Private Sub NonButton_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbNumBands.KeyPress, tbBandStart.KeyPress, tbBandEnd.KeyPress, cbxBands.KeyPress
		Select Case Asc(e.KeyChar)
			Case KEY_ESCAPE
				Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		End Select
	End Sub
	Private Sub Button_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		Select Case Asc(e.KeyChar)
			Case KEY_ESCAPE
				Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Case KEY_ENTER
				Me.DialogResult = System.Windows.Forms.DialogResult.OK
		End Select
	End Sub
    Private Sub BandDefsForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics
        g = e.Graphics
        Dim myPen As New Pen(Color.Black)
        myPen.Dispose()
    End Sub
End Class
