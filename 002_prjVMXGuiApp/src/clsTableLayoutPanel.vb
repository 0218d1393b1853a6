''' <summary>
''' A table whose row 0 is the header. Rows are found and removed by the text of the label in
''' one column.
''' </summary>
Public Class clsTableLayoutPanel
	Inherits TableLayoutPanel

	Public Sub AddControlTo(ByVal control As Control, ByVal column As Integer, ByVal row As Integer)
		Me.Controls.Add(control, column, row)
	End Sub

	''' <summary>
	''' The row whose label in column has the text, or -1.
	''' </summary>
	Public Function FindRowByLabelText(ByVal column As Integer, ByVal text As String) As Integer
		For Each ctrl As Control In Me.Controls
			' The cell a control was added to: it holds while the layout is suspended, too.
			If TypeOf ctrl Is Label AndAlso ctrl.Text = text AndAlso GetCellPosition(ctrl).Column = column Then
				Return GetCellPosition(ctrl).Row
			End If
		Next
		Return -1
	End Function

	''' <summary>
	''' Removes the row and moves the rows below it up by one.
	''' </summary>
	Public Sub RemoveRowByLabelText(ByVal column As Integer, ByVal text As String)
		Dim row As Integer = FindRowByLabelText(column, text)
		If row < 1 Then Return
		Me.SuspendLayout()
		For Each ctrl As Control In New ArrayList(Me.Controls)
			Dim r As Integer = GetCellPosition(ctrl).Row
			If r = row Then
				Me.Controls.Remove(ctrl)
				ctrl.Dispose()
			ElseIf r > row Then
				SetRow(ctrl, r - 1)
			End If
		Next
		If Me.RowStyles.Count > row Then Me.RowStyles.RemoveAt(row)
		Me.RowCount -= 1
		Me.ResumeLayout()
	End Sub

	''' <summary>
	''' Removes every row but the header. The next row added goes to row 1.
	''' </summary>
	Public Sub ClearTableBody()
		Me.SuspendLayout()
		For Each ctrl As Control In New ArrayList(Me.Controls)
			If GetCellPosition(ctrl).Row > 0 Then
				Me.Controls.Remove(ctrl)
				ctrl.Dispose()
			End If
		Next
		While Me.RowStyles.Count > 1
			Me.RowStyles.RemoveAt(Me.RowStyles.Count - 1)
		End While
		Me.RowCount = 2
		Me.ResumeLayout()
	End Sub
End Class

''' <summary>
''' A check mark drawn as an image in a table cell.
''' </summary>
Public Class clsCheckImage
	Inherits PictureBox

	Private mChecked As Boolean

	Public Sub New()
		Me.Size = New Size(16, 16)
		Me.Anchor = AnchorStyles.None
	End Sub

	Public Property Checked() As Boolean
		Get
			Return mChecked
		End Get
		Set(ByVal value As Boolean)
			mChecked = value
			Me.Invalidate()
		End Set
	End Property

	Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
		MyBase.OnPaint(pe)
		If mChecked Then
			Using pen As New Pen(Color.Green, 2)
				pe.Graphics.DrawLines(pen, New Point() {New Point(3, 8), New Point(7, 12), New Point(13, 3)})
			End Using
		End If
	End Sub
End Class

''' <summary>
''' An ErrorProvider that shows warnings: it does not blink.
''' </summary>
Public Class clsWarnProvider
	Inherits ErrorProvider

	Public Sub New()
		Me.BlinkStyle = ErrorBlinkStyle.NeverBlink
	End Sub
End Class
