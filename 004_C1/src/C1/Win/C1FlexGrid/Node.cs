using System;

namespace C1.Win.C1FlexGrid
{
	#region Node

    /// <summary>
    /// Row type used to build hierarchical outlines in C1FlexGrid controls.
    /// </summary>
    public class Node
	{
		private Row _row;

		// ** ctor
		internal Node(Row row)
		{
			// Wrapping a plain data row is rejected.
			if (!row.IsNode)
			{
				throw new ArgumentException("Source Row is not a node");
			}
			_row = row;
		}

		// ** object model
		/// <summary>
		/// Adds a new node at a relative location to an existing node.
		/// </summary>
		/// <param name="Position">Position at which the new node is added.</param>
		/// <param name="Data">New node caption.</param>
		/// <returns>Pointer to the new node.</returns>
		public Node AddNode(NodeTypeEnum Position, object Data)
		{
			return AddNode(Position, Data, null, null);
		}
		/// <summary>
		/// Adds a new node at a relative location to an existing node.
		/// </summary>
		/// <param name="Position">Position at which the new node is added.</param>
		/// <param name="Data">New node caption.</param>
		/// <param name="Key">New node key.</param>
		/// <param name="Img">New node image.</param>
		/// <returns>Pointer to the new node.</returns>
		public Node AddNode(NodeTypeEnum Position, object Data, object Key, System.Drawing.Image Img)
		{
			// Parent and root cannot be created relative to an existing node, so they are
			// rejected.
			if (Position == NodeTypeEnum.Root || Position == NodeTypeEnum.Parent)
			{
				throw new ArgumentException("Cannot add Parent/Root nodes");
			}

			// get grid
			GridModel g = _row._coll._grid;

			// find position and level
			int nLevel = _row._nodeLevel;
			// Child positions sit one level below this node; sibling positions keep its level.
			if (Position == NodeTypeEnum.LastChild || Position == NodeTypeEnum.FirstChild)
			{
				nLevel++;
			}

			// move to last sibling/child if necessary
			bool moved = false;
			// Decides where the new row goes. A found first child or next sibling is inserted
			// before directly; a found previous sibling or last child/sibling is passed with its
			// sub-rows; with no target, the row goes after this node's own branch, except for a
			// missing previous sibling, which puts it right before this node.
			int pos = GetNodeRow(Position);
			switch (Position) 
			{
				case NodeTypeEnum.FirstChild: 
					if (pos < 0) moved = true;
					break;
				case NodeTypeEnum.LastChild:
					moved = true;
					break;
				case NodeTypeEnum.LastSibling:
					moved = true;
					break;
				case NodeTypeEnum.NextSibling:
					if (pos < 0) moved = true;
					break;
				case NodeTypeEnum.PreviousSibling:
					if (pos >= 0) moved = true;
					break;
			}
			if (pos < 0)
			{
				pos = _row.SafeIndex;
			}
			if (pos < 0)
			{
				throw new ArgumentException("Cannot find location for new node.");
			}
			
			if (moved)
			{
				// if we have sub-rows below subrow header, move past sub-rows
				System.Drawing.Point span = g._rows[pos].Node.GetRowSpan();
				pos = span.Y > -1 ? span.Y + 1 : pos + 1;
			}
			
			// add new row
			Node nd = g._rows.InsertInternal(pos, false, true).Node;
			nd.Level = nLevel;
			nd.Data = Data;
			if (Img != null)
			{
				nd.Image = Img;
			}
			if (Key != null)
			{
				nd.Key = Key;
			}
			// A new row placed after a hidden row starts collapsed to match the surrounding
			// branch.
			if (pos > 0 && !g._rows[pos-1].Visible)
			{
				nd.Collapsed = true;
			}

			// done
			return nd;
		}

		/// <summary>
		/// Ensures that the node is visible by expanding all its parent nodes and scrolling into view if necessary.
		/// </summary>
		public void EnsureVisible()
		{
			Node nd;
			// Every ancestor is expanded, not only the direct parent, so a node inside a collapsed
			// branch becomes reachable.
			for (nd = GetNode(NodeTypeEnum.Parent); nd != null; nd = nd.GetNode(NodeTypeEnum.Parent))
			{
				if (nd.Collapsed)
				{
					nd.Collapsed = false;
				}
			}
			GridModel g = _row._coll._grid;
			int index = this._row.SafeIndex, col = g._tree.Column;
			g.NotifyViews(GridChangedTypeEnum.EnsureVisible, index, col);
		}

		/// <summary>
		/// Gets the CellRange representing this node's row span.
		/// </summary>
		/// <returns>CellRange representing row span for this node.</returns>
		public CellRange GetCellRange()
		{
			GridModel g = _row._coll._grid;
			System.Drawing.Point span = this.GetRowSpan();
			span.X = this._row.SafeIndex;
			if (span.Y < 0)
			{
				span.Y = span.X;
			}
			// The range covers the node row, all its sub-rows and every column.
			return new CellRange(g, span.X, 0, span.Y, g._cols.Count-1);
		}

		//-------------------------------------------------------------------------
		//-------------------------------------------------------------------------
		internal int GetChildRow(int child)
		{
			RowCollection rows = _row._coll._grid._rows;
			int level = _row._nodeLevel + 1;
			System.Drawing.Point span = this.GetRowSpan();
			if (span.X >= 0)
			{
				for (int r = span.X; r <= span.Y; r++)
				{
					// Deeper nodes are skipped; each node at the child level counts once, so child
					// 0 is the first direct child.
					if (rows[r].IsNode && rows[r]._nodeLevel <= level)
					{
						if (child == 0)
						{
							return r;
						}
						child--;
					}
				}
			}
			return -1;
		}

		/// <summary>
		/// Gets a node relative to this node.
		/// </summary>
		/// <param name="Position">Position of the node to get, relative to this node.</param>
		/// <returns>Pointer to a node, or Null if the node does not exist.</returns>
		public Node GetNode(NodeTypeEnum Position)
		{
			GridModel g = _row._coll._grid;
			int pos = GetNodeRow(Position);
			if (pos < 0)
			{
				return null;
			}
			return new Node(g._rows[pos]);
		}

		//-------------------------------------------------------------------------
		//-------------------------------------------------------------------------
		internal int GetNodeRow(NodeTypeEnum Position)
		{
			RowCollection rows = _row._coll._grid._rows;
			int rowIndex = _row.SafeIndex, rowLevel = _row._nodeLevel;
			switch (Position)
			{
				case NodeTypeEnum.Root: return GetParentRow(true);
				case NodeTypeEnum.Parent: return GetParentRow(false);
				case NodeTypeEnum.FirstChild: return GetChildRow(0);
				case NodeTypeEnum.LastChild: return GetChildRow(this.Children-1);
				case NodeTypeEnum.FirstSibling: return GetSiblingRow(Position);
				case NodeTypeEnum.LastSibling: return GetSiblingRow(Position);
				case NodeTypeEnum.NextSibling: return GetSiblingRow(Position);
				case NodeTypeEnum.PreviousSibling: return GetSiblingRow(Position);
			}
			return -1;
		}

		//-------------------------------------------------------------------------
		//-------------------------------------------------------------------------
		internal int GetParentRow(bool root)
		{
			GridModel g = _row._coll._grid;
			RowCollection rows = g._rows;
			int level = _row._nodeLevel;
			if (g.SubtotalPosition == SubtotalPositionEnum.AboveData)
			{
				// The parent is the nearest shallower node in the direction of the layout; for
				// root, the nearest one at the collection's minimum node level.
				for (int r = _row.SafeIndex - 1; r >= 0; r--)
				{
					if (rows[r].IsNode)
					{
						int lvl = rows[r]._nodeLevel;
						if (lvl < level)
						{
							if (!root)
								return r;
							else if (lvl == rows._minNodeLevel)
								return r;
						}
					}
				}
			}
			else // _subtotPos == SubtotalPositionEnum.BelowData
			{
				for (int r = _row.SafeIndex + 1; r < rows.Count; r++)
				{
					if (rows[r].IsNode)
					{
						int lvl = rows[r]._nodeLevel;
						if (lvl < level)
						{
							if (!root)
								return r;
							else if (lvl == rows._minNodeLevel)
								return r;
						}
					}
				}
			}
			return -1;
		}

		/// <summary>
		/// Returns the first and last row of the row span for a node in a tree view.
		/// </summary>
		internal System.Drawing.Point GetRowSpan()
		{
			return GetRowSpan(_row._coll._grid, _row.SafeIndex);
		}
		/// <summary>
		/// Returns (-1, -1) when the row is not a node or has no sub-rows. Sub-rows include
		/// non-node rows and run until the next node at the same or a shallower level: after the
		/// node when subtotals are above the data, before it (never into fixed rows) when they are
		/// below.
		/// </summary>
		internal static System.Drawing.Point GetRowSpan(GridModel g, int index)
		{
			System.Drawing.Point span = new System.Drawing.Point(-1, -1);
			RowCollection rows = g._rows;
			if (rows[index].IsNode)
			{
				if (g._subtotPos == SubtotalPositionEnum.AboveData)
				{
					if (index < rows.Count - 1)
					{
						int level = rows[index]._nodeLevel;
						// The next row being a node at the same or a higher level means there are
						// no sub-rows at all.
						if (rows[index + 1].IsNode && rows[index + 1]._nodeLevel <= level) return span;
						span.X = span.Y = index + 1;
						for (int r = span.X; r < rows.Count; r++)
						{
							if (rows[r].IsNode && rows[r]._nodeLevel <= level) return span;
							span.Y = r;
						}
					}
				}
				else // _subtotPos == SubtotalPositionEnum.BelowData
				{
					if (index > rows.Fixed)
					{
						int level = rows[index]._nodeLevel;
						if (rows[index - 1].IsNode && rows[index - 1]._nodeLevel <= level) return span;
						span.X = span.Y = index - 1;
						for (int r = span.X; r >= rows.Fixed; r--)
						{
							if (rows[r].IsNode && rows[r]._nodeLevel <= level) return span;
							span.X = r;
						}
					}
				}
			}
			return span;
		}

		//-------------------------------------------------------------------------
		//-------------------------------------------------------------------------
		internal int GetSiblingRow(NodeTypeEnum Position)
		{
			RowCollection rows = _row._coll._grid._rows;
			int rowLevel = _row._nodeLevel;
			int rowIndex = _row.SafeIndex;
			int i;
			int found = -1;
			switch (Position)
			{
				case NodeTypeEnum.FirstSibling: 
					// Walks back over same-level nodes, stopping at the first shallower node (the
					// parent); the earliest same-level node seen is the first sibling.
					for (i = rowIndex-1; i >= 0; i--)
					{
						if (rows[i].IsNode)
						{
							int level = rows[i]._nodeLevel;
							if (level <= rowLevel)
							{
								if (level < rowLevel)
								{
									return found;
								}
								found = i;
							}
						}
					}
					return found;
				case NodeTypeEnum.LastSibling:
					// Starting at this row means the result is at least this node itself, never -1
					// for a node.
					for (i = rowIndex; i < rows.Count; i++)
					{
						if (rows[i].IsNode)
						{
							int level = rows[i]._nodeLevel;
							if (level <= rowLevel)
							{
								if (level < rowLevel)
								{
									return found;
								}
								found = i;
							}
						}
					}						
					return found;
				case NodeTypeEnum.NextSibling:
					for (i = rowIndex+1; i < rows.Count; i++)
					{
						if (rows[i].IsNode)
						{
							int level = rows[i]._nodeLevel;
							// Deeper nodes belong to a sibling's branch and are skipped; reaching
							// a shallower node means the branch has ended.
							if (level > rowLevel)
							{
							}
							else if (level < rowLevel)
							{
								return -1;
							}
							else
							{
								return i;
							}
						}
					}						
					break;
				case NodeTypeEnum.PreviousSibling:
					for (i = rowIndex-1; i >= 0; i--)
					{
						if (rows[i].IsNode)
						{
							int level = rows[i]._nodeLevel;
							if (level > rowLevel)
							{
							}
							else if (level < rowLevel)
							{
								return -1;
							}
							else
							{
								return i;
							}
						}
					}
					break;
			}
			return -1;
		}

		/// <summary>
		/// Moves a node.
		/// </summary>
		/// <param name="MoveTo">Destination to which to move the node.</param>
		/// <returns>True if the move was successful.</returns>
		public bool Move(NodeMoveEnum MoveTo)
		{
			return Move(MoveTo, null);
		}
		/// <summary>
		/// Moves a node.
		/// </summary>
		/// <param name="MoveTo">Destination to which to move the node.</param>
		/// <param name="TargetNode">Target of node if moving to child node; unused otherwise.</param>
		/// <returns>True if the move was successful.</returns>
		public bool Move(NodeMoveEnum MoveTo, Node TargetNode)
		{
			int i, c;
			System.Drawing.Point span;
			RowCollection rows = _row._coll._grid._rows;
			switch (MoveTo)
			{
				case NodeMoveEnum.In:
					// check that there's a previous sibling
					if (this.GetNodeRow(NodeTypeEnum.PreviousSibling) >= 0)
					{
						span = this.GetRowSpan();
						// Sub-row nodes are raised by one so the branch keeps its shape; the node
						// itself goes through Level so the grid is marked dirty and repainted.
						for (i = span.X; i <= span.Y && span.Y > -1; i++)
						{
							if (rows[i].IsNode)
							{
								Row r = rows[i];
								r._nodeLevel++;
							}
						}
						this.Level += 1;
					}
					else return false;
					break;
				case NodeMoveEnum.Out:
					// check that the parent's not root
					if (this.GetNodeRow(NodeTypeEnum.Parent) >= 0)
					{
						span = this.GetRowSpan();
						for (i = span.X; i <= span.Y && span.Y > -1; i++)
						{
							if (rows[i].IsNode)
							{
								Row r = rows[i];
								r._nodeLevel--;
							}
						}
						this.Level -= 1;
					}
					else return false;
					break;
				case NodeMoveEnum.Up:
				case NodeMoveEnum.First:
					// get target row
					i = MoveTo == NodeMoveEnum.Up ? this.GetNodeRow(NodeTypeEnum.PreviousSibling) : this.GetNodeRow(NodeTypeEnum.FirstSibling);

					// check that its not already there
					if (i >= 0)
					{
						span = this.GetRowSpan();
						// The span holds only the sub-rows, so the start is widened to this node's
						// row; a childless node moves as a block of one row.
						span.X = this._row.SafeIndex; // include this node in the move
						if (span.Y < 0)
						{
							span.Y = span.X;
						}
						c = (span.Y - span.X) + 1;

						// move everything
						rows.MoveRange(span.X, c, i);

						// done
					}
					else return false;
					break;
				case NodeMoveEnum.Down:
				case NodeMoveEnum.Last:
					// get target row
					i = MoveTo == NodeMoveEnum.Down ? this.GetNodeRow(NodeTypeEnum.NextSibling) : this.GetNodeRow(NodeTypeEnum.LastSibling);

					// check that its not already there
					if (i >= 0)
					{
						// if the target node has a subspan, calculate insertion position after the span
						span = rows[i].Node.GetRowSpan();
						// The destination is just past the target sibling's own sub-rows, so the
						// moved branch never splits the target from its children.
						i = span.Y < 0 ? i + 1 : span.Y + 1;

						span = this.GetRowSpan();
						span.X = this._row.SafeIndex; // include this node in the move
						if (span.Y < 0)
						{
							span.Y = span.X;
						}
						c = (span.Y - span.X) + 1;
						// The destination is counted before this branch is taken out. Example:
						// this node at row 3 with rows 4-5 below it (c = 3) and a childless next
						// sibling at row 6 gives i = 7, minus 3 = 4, so the sibling ends at row 3
						// and this branch at rows 4-6.
						i -= c;

						// move everything
						rows.MoveRange(span.X, c, i);

						// done
					}
					else return false;
					break;
				case NodeMoveEnum.ChildOf:
					if (TargetNode == null)
					{
						throw new ArgumentException("Need target node argument for this type of move.");
					}
					// Moving a node under itself is refused here; moving under its current parent
					// is refused below, since it would change nothing.
					if ((object)TargetNode._row == (object)this._row)
					{
						return false;
					}
					if (TargetNode == this.GetNode(NodeTypeEnum.Parent))
					{
						return false;
					}
					// get the source span node
					span = this.GetRowSpan();
					span.X = this._row.SafeIndex; // include this node in the move
					if (span.Y < 0)
					{
						span.Y = span.X;
					}
					i = TargetNode._row.SafeIndex + 1; // insert position

					// The insert position falls inside or just past the moved block when the target
					// is this node's own descendant, so that move is refused.
					if (i >= span.X && i <= span.Y + 1)
					{
						return false;
					}

					// adjust levels for all nodes in source range
					short off = (short)((TargetNode.Level + 1) - this.Level);
					for (int r = span.X; r <= span.Y; r++)
					{
						if (rows[r].IsNode)
						{
							Row rw = rows[r];
							rw._nodeLevel += off;
						}
					}

					// move!
					c = (span.Y - span.X) + 1;
					// Taking the block out of the rows above the insert point shifts that point up
					// by the block size, so it is adjusted before MoveRange.
					if (span.X < i)
					{
						i -= c;
					}
					rows.MoveRange(span.X, c, i);
                    break;
			}

			// done!
			return true;
		}
		/// <summary>
		/// Removes this node from the tree view.
		/// </summary>
		public void RemoveNode()
		{
			System.Drawing.Point span = this.GetRowSpan();
			span.X = this._row.SafeIndex;
			if (span.Y < 0)
			{
				span.Y = span.X;
			}

			GridModel g = _row._coll._grid;
			bool redraw = g.Redraw;
			// Drawing is suspended during the row-by-row removal and the previous setting is
			// restored even if a removal throws.
			g.Redraw = false;
			try
			{
				for (int r = span.X; r <= span.Y; r++)
				{
					// Each removal shifts the following rows up, so the same index is removed
					// span-size times.
					g._rows.RemoveInternal(span.X, false);
				}
			}
			finally
			{
				g.Redraw = redraw;
			}
		}

		/// <summary>
		/// Selects this node.
		/// </summary>
		public void Select()
		{
			this.EnsureVisible();
			GridModel g = _row._coll._grid;
			int index = this._row.SafeIndex, col = g._tree.Column;
			g.NotifyViews(GridChangedTypeEnum.Select, index, col);
		}

		/// <summary>
		/// Sorts nodes beneath this node using the column used to build the tree.
		/// </summary>
		/// <param name="order">Sort direction.</param>
		public void Sort(SortFlags order)
		{
			int col = _row._coll._grid._tree.Column;
			Sort(order, col, col);
		}
		/// <summary>
		/// Sorts nodes beneath this node using the specified column range.
		/// </summary>
		/// <param name="order">Sort direction.</param>
		/// <param name="col1">First sorting column.</param>
		/// <param name="col2">Second sorting column.</param>
		public void Sort(SortFlags order, int col1, int col2)
		{
			Node nd = this.GetNode(NodeTypeEnum.FirstChild);
			if (nd != null)
			{
				Node.SortSiblings(nd, order, col1, col2);
			}
		}

		internal static void SortSiblings(Node nd, SortFlags order, int col1, int col2)
		{
			GridModel g = nd.Row._coll._grid;
			g.AssertNotBound();
			System.Collections.ArrayList list = new System.Collections.ArrayList();
			// Collects this node and all its following siblings; it must be the first child for
			// the whole set to be sorted.
			for (; nd != null; nd = nd.GetNode(NodeTypeEnum.NextSibling))
			{
				list.Add(nd.Row);
			}
			GridRowComparer er = new GridRowComparer(g, order, col1, col2);
			list.Sort(er);
            // Moving each row to the first-sibling spot in reverse sorted order leaves the
            // siblings in sorted order, each carrying its sub-rows.
            for (int i = list.Count - 1; i >= 0; i--)
			{
				nd = ((Row)list[i]).Node;
				nd.Move(NodeMoveEnum.First);
			}
		}
		#endregion

		#region public properties
        /// <summary>
        /// Gets the number of visible child nodes.
        /// </summary>
        public int Children
		{
			get 
			{
				System.Drawing.Point span = this.GetRowSpan();
				if (span.X < 0 || span.Y < 0)
				{
					return 0;
				}
				int c = 0, level = _row._nodeLevel + 1;
				GridModel g = _row._coll._grid;
				for (int r = span.X; r <= span.Y; r++)
				{
					// Only nodes exactly one level deeper count; grandchildren and plain data rows
					// are ignored.
					if (g._rows[r].IsNode && g._rows[r]._nodeLevel == level)
						c++;
				}
				return c;
			}
		}
        /// <summary>
        /// Gets or sets a value indicating whether all descendant nodes are collapsed or visible.
        /// If True, all descendants are collapsed; if False, descendants are expanded to show all sub-nodes.
        /// </summary>
        public bool Collapsed
		{
			get { return (_row._flags & RowColFlags.Collapsed) != 0; }
			set
			{
				if (this.Collapsed != value)
				{
					int index = this._row.SafeIndex;
					GridModel g = _row._coll._grid;
					g.NotifyViews(GridChangedTypeEnum.BeforeCollapse, index, -1);
					// A BeforeCollapse handler can cancel the change through the tree's cancel
					// flag.
					if (!g._tree._cancel)
					{
						System.Drawing.Point span = this.GetRowSpan();
						// A node with no sub-rows only has its flag cleared, and only when it was
						// collapsed; setting true on it does nothing.
						if (span.X < 0)
						{
							// no subnodes, collapse our node only
							if (this.Collapsed)
							{
								_row.SetFlags(RowColFlags.Collapsed, false);
								g.NotifyViews(GridChangedTypeEnum.RepaintGrid);
							}
						}
						else
						{
							// set the ourself
							_row.SetFlags(RowColFlags.Collapsed, value);
							
							// set the hidden state of the subnodes
							RowCollection rows = _row._coll._grid._rows;
							if (g.SubtotalPosition == SubtotalPositionEnum.AboveData)
							{
								for (int r = span.X; r <= span.Y; r++)
								{
									Row subRow = rows[r];
									subRow.SetFlags(RowColFlags.Hidden, value);
									// When expanding, a nested node that is still collapsed keeps
									// its own sub-rows hidden: the loop jumps past its span
									// instead of unhiding it.
									if (!value && subRow.IsNode && (subRow._flags & RowColFlags.Collapsed) != 0)
									{
										System.Drawing.Point span2 = subRow.Node.GetRowSpan();
										if (span2.Y >= 0)
										{
											r = span2.Y;
										}
									}
								}
							}
							else
							{
								// Below-data layout puts sub-rows above their node, so the scan
								// runs upward and jumps to the start of a collapsed nested span.
								for (int r = span.Y; r >= span.X; r--)
								{
									Row subRow = rows[r];
									subRow.SetFlags(RowColFlags.Hidden, value);
									if (!value && subRow.IsNode && (subRow._flags & RowColFlags.Collapsed) != 0)
									{
										System.Drawing.Point span2 = subRow.Node.GetRowSpan();
										if (span2.X >= 0)
										{
											r = span2.X;
										}
									}
								}
							}
							rows.SetDirty();

							// repaint
							g.NotifyViews(GridChangedTypeEnum.AfterCollapse, index, -1);
						}
					}
				}
			}
		}
        /// <summary>
        /// Gets or sets the caption of the node.
        /// </summary>
        public object Data
		{
			get
			{
				GridModel g = _row._coll._grid;
				int index = this._row.SafeIndex, col = g._tree.Column;
				return g.GetData(index, col);
			}
			set
			{
				GridModel g = _row._coll._grid;
				int index = this._row.SafeIndex, col = g._tree.Column;
				g.SetData(index, col, value);
			}
		}
        /// <summary>
        /// Gets or sets a value indicating whether the child nodes are visible.
        /// </summary>
        public bool Expanded
		{
			get	{ return !this.Collapsed; }
			set { this.Collapsed = !value; }
		}
        /// <summary>
        /// Gets or sets an <see cref="System.Drawing.Image"/> to display to the left of the node's caption.
        /// </summary>
        public System.Drawing.Image Image
		{
			get
			{
				GridModel g = _row._coll._grid;
				int index = this._row.SafeIndex, col = g._tree.Column;
				CellRange cr = new CellRange(g, index, col);
				return cr.Image;
			}
			set
			{
				GridModel g = _row._coll._grid;
				int index = this._row.SafeIndex, col = g._tree.Column;
				CellRange cr = new CellRange(g, index, col);
				cr.Image = value;
			}
		}

        /// <summary>
        /// Gets or sets an object associated with this node.
        /// </summary>
        public object Key
		{
			get { return _row._userData; }
			set { _row._userData = value; }
		}
        /// <summary>
        /// Gets or sets an integer indicating the depth level within the tree view hierarchy.
        /// </summary>
        public int Level
		{
			get
			{
				return _row._nodeLevel;
			}
			set
			{
				// The value is stored as a short, so the check compares the truncated value.
				if (_row._nodeLevel != (short)value)
				{
					_row._nodeLevel = (short)value;
					_row._coll.SetDirty();
					_row._coll.NotifyViews(GridChangedTypeEnum.RepaintGrid);
				}
			}
		}
        /// <summary>
        /// Gets the <see cref="C1.Win.C1FlexGrid.Row"/> object representing the node.
        /// </summary>
        public Row Row
		{
			get
			{
				return _row;
			}
		}
		#endregion
	}
}
