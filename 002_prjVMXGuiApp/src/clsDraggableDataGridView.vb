' Adds drag-and-drop row reordering to a given DataGridView by allowing drops, forcing single-row
' selection and hooking its mouse, drag and paint events. MouseDown records the pressed row and a
' threshold box the size of SystemInformation.DragSize, centred on the cursor. MouseMove starts
' the drag with that row once the left button leaves the box. DragOver records the row under the
' cursor so CellPainting can draw a line above it, except on the last row. DragDrop hit-tests the
' target row and, if it is valid, calls moveDataRow. That method removes the row, reinserts it at
' the target index or appends it past the end, then selects it.
Partial Public Class clsDraggableDataGridView

	Public Sub New(ByVal dgv As System.Windows.Forms.DataGridView)
		' DataGridViewの設定
		mDataGridView = dgv
		mDataGridView.AllowDrop = True					' DragDropイベントを発生可とする
		mDataGridView.MultiSelect = False				' 複数行の選択を不可とする

		AddHandler mDataGridView.MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf Me.On_MouseMove)
		AddHandler mDataGridView.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf Me.On_MouseDown)
		AddHandler mDataGridView.DragOver, New System.Windows.Forms.DragEventHandler(AddressOf Me.On_DragOver)
		AddHandler mDataGridView.DragDrop, New System.Windows.Forms.DragEventHandler(AddressOf Me.On_DragDrop)
		AddHandler mDataGridView.CellPainting, New System.Windows.Forms.DataGridViewCellPaintingEventHandler(AddressOf Me.On_CellPainting)
	End Sub

	Private mDragBoxFromMouseDown As New Rectangle
	Private mRowIndexFrom As Integer = 0
	Private mRowIndexTo As Integer = 0
	Private mRowIndexCurrent As Integer
	Private mDataGridView As System.Windows.Forms.DataGridView

	' マウスを押した行と、ドラッグ開始を判定する枠を保持する
	Private Sub On_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		mRowIndexFrom = mDataGridView.HitTest(e.X, e.Y).RowIndex
		If mRowIndexFrom >= 0 Then
			Dim dragSize As Size = SystemInformation.DragSize
			mDragBoxFromMouseDown = New Rectangle(New Point(e.X - dragSize.Width \ 2, e.Y - dragSize.Height \ 2), dragSize)
		Else
			mDragBoxFromMouseDown = Rectangle.Empty
		End If
	End Sub

	Private Sub On_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
			If mDragBoxFromMouseDown <> Rectangle.Empty AndAlso Not mDragBoxFromMouseDown.Contains(e.X, e.Y) Then
				' ドラッグ実行
				mDataGridView.DoDragDrop( _
						mDataGridView.Rows(mRowIndexFrom), DragDropEffects.Move)
			End If
		End If
	End Sub

	Private Sub On_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
		e.Effect = DragDropEffects.Move
		' マウスカーソルの位置のRowIndexを保持しておく
		Dim p As Point = Me.mDataGridView.PointToClient(New Point(e.X, e.Y))
		mRowIndexCurrent = Me.mDataGridView.HitTest(p.X, p.Y).RowIndex
	End Sub

	' ドラッグが完了したときに実行
	Private Sub On_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
		' ドロップ先の行をセットする
		Dim p As Point = Me.mDataGridView.PointToClient(New Point(e.X, e.Y))
		mRowIndexTo = Me.mDataGridView.HitTest(p.X, p.Y).RowIndex

		' 行を移動する
		If e.Effect = DragDropEffects.Move AndAlso mRowIndexTo >= 0 Then
			moveDataRow()
		End If
	End Sub

	Private Sub On_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
		' ドラッグ中に、ドロップできる位置に線で表示
		If e.RowIndex = mRowIndexCurrent AndAlso mRowIndexCurrent < Me.mDataGridView.RowCount - 1 Then
			e.Graphics.DrawLine(Pens.PaleGoldenrod, _
			   e.CellBounds.Left, e.CellBounds.Top - 1, _
			   e.CellBounds.Right, e.CellBounds.Top - 1)
		End If
	End Sub

	Private Sub moveDataRow()
		Dim row As System.Windows.Forms.DataGridViewRow = mDataGridView.Rows(mRowIndexFrom)
		Dim addedRow As System.Windows.Forms.DataGridViewRow = Nothing

		' ドラッグされた行を削除する
		mDataGridView.Rows.RemoveAt(mRowIndexFrom)
		' すべての選択を解除する
		mDataGridView.ClearSelection()

		' ドロップされた行の下に挿入する
		If mRowIndexTo > mRowIndexFrom Then
			If mRowIndexTo >= mDataGridView.Rows.Count Then
				mDataGridView.Rows.Add(row)
				addedRow = mDataGridView.Rows(mDataGridView.Rows.Count - 1)
			Else
				mDataGridView.Rows.Insert(mRowIndexTo, row)
				addedRow = mDataGridView.Rows(mRowIndexTo)
			End If
		Else
			mDataGridView.Rows.Insert(mRowIndexTo, row)
			addedRow = mDataGridView.Rows(mRowIndexTo)
		End If

		' 選択行をセットする
		If Not addedRow Is Nothing Then
			addedRow.Selected = True
			mDataGridView.CurrentCell = addedRow.Cells(0)
		End If
	End Sub

End Class
