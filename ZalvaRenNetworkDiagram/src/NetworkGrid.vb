''' <summary>
''' Lays out nodes by column, each in the column after its predecessors, in cells keyed
''' "col:row". Columns and rows start at 1, so 0 means a node has not been placed.
''' </summary>
Public Class NetworkGrid
	Private mzGrid As Hashtable
	Private mintRows As Integer
	Private mintCols As Integer
	Private mzNodes As NetworkNodeCollection

	''' <summary>
	''' Placement is stored on the nodes themselves (IsDrawn, GridX, GridY) and is never cleared
	''' here. An empty collection gives zero rows and columns and no exception.
	''' </summary>
	Public Sub New(ByRef rzNodes As NetworkNodeCollection)
		' Before doing anything, it is important to check that all predecessors
		' that have been added in the constructor already exist in the main
		' collection. Otherwise, we wouldn't find a root node for that particular
		' predecessor, so the nodes would never get allocated a position on the
		' chart.

		' Check if any predecessors are missing from the node collection before we
		' do any further processing.
		For Each zNode As NetworkNode In rzNodes
			For Each zPredecessor As NetworkNodePredecessor In zNode.Predecessors
				If Not rzNodes.Exists(zPredecessor.NodeID) Then
					Throw New PredecessorNotFoundException(zNode, zPredecessor)
				End If
			Next
		Next

		'////////////////////////////////////////////////////////////////////////
		' Code to populate the grid given the node collection

		mzGrid = New Hashtable
		mintRows = 0
		mintCols = 0
		mzNodes = rzNodes

		Dim lintCol As Integer = 1
		Dim lintRow As Integer = 1

		' Add root nodes
		For Each zNode As NetworkNode In mzNodes
			' Root nodes fill column 1 from the top, in collection order.
			If zNode.Predecessors.Count = 0 Then
				' Root node
				AddNode(lintCol, lintRow, zNode)
				lintRow = lintRow + 1
			End If
		Next

		lintCol = 2
		lintRow = 1

		' Keep going until no more nodes get placed on the grid
		Dim lblnCheckRows As Boolean = True
		' Each pass fills one column. A pass that places no node ends the layout.
		Do Until lblnCheckRows = False
			lblnCheckRows = False

			Dim lintCurrentRow As Integer = 0
			' Rows is read again on every iteration because placing or moving nodes can raise
			' it. Row 0 is never occupied.
			Do While lintCurrentRow <= Me.Rows
				' Only loop if there is a predecessor in the previous column on the same row
				If Exists(lintCol - 1, lintCurrentRow) Then
					Dim lblnNewNode As Boolean = False
					For Each zNode As NetworkNode In mzNodes
						If Not zNode.IsDrawn Then
							' Loop through all hidden nodes to look for qualifying nodes for this row
							For lintPredecessors As Integer = 0 To zNode.Predecessors.Count - 1
								If zNode.Predecessors(lintPredecessors).NodeID = GetNode(lintCol - 1, lintCurrentRow).ID Then
									' Make sure that this node's predecessors already exist
									' (and they are not merely drawn on the same column before we continue)
									Dim lblnValid As Boolean = True
									' Every predecessor must already sit in an earlier column.
									' A predecessor placed in this same column would leave the
									' node beside it, so the node waits for a later pass.
									For lintSubSearch As Integer = 0 To zNode.Predecessors.Count - 1
										Dim zPredecessor As NetworkNode = mzNodes(zNode.Predecessors(lintSubSearch).NodeID)
										If Not zPredecessor.IsDrawn OrElse zPredecessor.GridX = lintCol Then
											lblnValid = False
											Exit For
										End If
									Next

									If lblnValid Then
										' Reset the current highest row on the current column try to fill in any space at the top of the tree first
										If lintRow < lintCurrentRow Then
											' lintRow is the next free row in this column. If
											' that row is above the predecessor, jump down so
											' the node lines up with it.
											lintRow = lintCurrentRow
										ElseIf lintRow > lintCurrentRow And lblnNewNode = False Then
											' If it is below, the first successor pushes the
											' predecessor and the cells under it down to match.
											' For example, a predecessor at row 2 with lintRow 4
											' moves down by 2 to row 4.
											MoveNode(lintCol - 1, lintCurrentRow, lintRow - lintCurrentRow)
											lintCurrentRow = lintRow
										End If

										' Increment the current highest row while more than one
										' predecessor of this node sits on that row
										Do While CountPredecessorsOnThisRow(zNode, lintRow) > 1
											lintRow = lintRow + 1
										Loop

										' The node never takes a row that holds two or more of
										' its predecessors, in any column. For example,
										' predecessors on row 2 in columns 1 and 2 push a
										' column-3 node to row 3. The row chosen is free
										' because lintRow only grows within a column.
										AddNode(lintCol, lintRow, zNode)
										lintRow = lintRow + 1
										lblnNewNode = True

										' As soon as one node is assigned in the current loop,
										' the grid gets checked again.
										lblnCheckRows = True
									End If

								End If
							Next
						End If
					Next
				End If
				lintCurrentRow = lintCurrentRow + 1
			Loop

			' The next column starts filling again from row 1.
			lintCol = lintCol + 1
			lintRow = 1
		Loop

		' Check if there are any nodes that haven't been drawn.
		' This will indicate a circular reference.
		For Each zNode As NetworkNode In mzNodes
			' Missing predecessors were rejected earlier, so an unplaced node depends on a
			' cycle. The node reported is the first one in collection order and may only lead
			' out of the cycle rather than be part of it.
			If Not zNode.IsDrawn Then
				Throw New CircularReferenceException("Circular reference detected at node " & zNode.ID & ":" & vbNewLine & zNode.Text)
			End If
		Next
	End Sub

	Public Class PredecessorNotFoundException
		Inherits Exception

		Public Sub New(ByVal rzNode As NetworkNode, rzPredecessor As NetworkNodePredecessor)
			MyBase.New("Predecessor '" & rzPredecessor.NodeID & "' not found. Node='" & rzNode.ID & "'")
		End Sub
	End Class

	Private Sub AddNode(ByVal rintCol As Integer, ByVal rintRow As Integer, ByRef zNode As NetworkNode)
		' Hashtable.Add throws ArgumentException if the cell is already taken. Rows and Cols
		' only ever grow.
		mzGrid.Add(rintCol & ":" & rintRow, zNode)
		zNode.GridX = rintCol
		zNode.GridY = rintRow
		zNode.IsDrawn = True

		mintRows = Math.Max(mintRows, rintRow)
		mintCols = Math.Max(mintCols, rintCol)
	End Sub

	Private Sub MoveNode(ByVal rintCol As Integer, ByVal rintRow As Integer, ByVal rintDown As Integer)
		Dim lintCount As Integer
		Dim zNode As NetworkNode

		' Firstly, move all nodes still holding this position down
		For lintCount = 1 To rintDown
			' Moves the rintDown cells below out of the way first, recursively, so the target
			' cell is empty before this node moves in. The addition runs before &, so the key
			' reads "3:5", not "3:41".
			If mzGrid.Contains(rintCol & ":" & rintRow + lintCount) Then MoveNode(rintCol, rintRow + lintCount, rintDown)
		Next

		' Now move this one
		zNode = mzGrid(rintCol & ":" & rintRow)
		mzGrid.Remove(rintCol & ":" & rintRow)
		zNode.GridY = rintRow + rintDown
		AddNode(rintCol, rintRow + rintDown, zNode)
	End Sub

	Public Function GetNode(ByVal rintCol As Integer, ByVal rintRow As Integer) As NetworkNode
		' Returns Nothing for an empty cell.
		GetNode = mzGrid.Item(rintCol & ":" & rintRow)
	End Function

	Public Function Exists(ByVal rintCol As Integer, ByVal rintRow As Integer) As Boolean
		Exists = mzGrid.Contains(rintCol & ":" & rintRow)
	End Function

	Public ReadOnly Property Rows As Integer
		Get
			Return mintRows
		End Get
	End Property

	Public ReadOnly Property Cols As Integer
		Get
			Return mintCols
		End Get
	End Property

	''' <summary>
	''' Counts predecessors in any column. An unplaced predecessor has GridY 0 and never matches
	''' a row.
	''' </summary>
	Private Function CountPredecessorsOnThisRow(ByVal rzNode As NetworkNode, rintRow As Integer) As Integer
		Dim lintPredecessors As Integer = 0
		For lintCount = 0 To rzNode.Predecessors.Count - 1
			Dim zPredecessor As NetworkNode = mzNodes.Item(rzNode.Predecessors(lintCount).NodeID)
			If zPredecessor.GridY = rintRow Then
				lintPredecessors = lintPredecessors + 1
			End If
		Next
		Return lintPredecessors
	End Function

	Public ReadOnly Property Nodes As NetworkNodeCollection
		Get
			Return mzNodes
		End Get
	End Property
End Class
