' Stand-in for the grid control C1.Win.C1FlexGrid.C1FlexGrid, a commercial control that is not to
' be had here. It keeps a value for each cell and draws them: the fixed rows and columns shaded as
' headers that stay in view, each cell's text centred, and scroll bars when the cells need more
' room than the control has. ColumnInfo and StyleInfo are kept, not interpreted.
Namespace Global.C1.Win.C1FlexGrid

    ''' <summary>
    ''' This stub has no cell selection, keyboard navigation or in-place editing. The real
    ''' C1FlexGrid lets the user select cells and, with AllowEditing on by default, type into them.
    ''' </summary>
    Public Class C1FlexGrid
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Public ReadOnly Rows As RowCollection
        Public ReadOnly Cols As ColumnCollection
        Public ReadOnly Styles As New CellStyleCollection()
        Public Property ColumnInfo As String
        Public Property StyleInfo As String
        Private m_ExtendLastCol As Boolean
        Private ReadOnly Cells As New Collections.Generic.Dictionary(Of Drawing.Point, Object)
        Private ReadOnly HBar As New System.Windows.Forms.HScrollBar()
        Private ReadOnly VBar As New System.Windows.Forms.VScrollBar()

        Public Sub New()
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer Or System.Windows.Forms.ControlStyles.ResizeRedraw, True)
            HBar.Visible = False
            VBar.Visible = False
            Controls.Add(HBar)
            Controls.Add(VBar)
            AddHandler HBar.ValueChanged, Sub() Invalidate()
            AddHandler VBar.ValueChanged, Sub() Invalidate()
        End Sub

        ''' <summary>The value of the cell at (row, col); Nothing where none was set.</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                ' Reading a cell outside the grid gives Nothing here, because the getter does no
                ' bounds check. The real grid throws IndexOutOfRangeException. Only the setter
                ' below checks the bounds.
                Dim Value As Object = Nothing
                Cells.TryGetValue(New Drawing.Point(col, row), Value)
                Return Value
            End Get
            Set(ByVal value As Object)
                If row < 0 OrElse row >= Rows.Count OrElse col < 0 OrElse col >= Cols.Count Then Throw New IndexOutOfRangeException("No cell at (" & row & ", " & col & ").")
                Cells(New Drawing.Point(col, row)) = value
                Invalidate()
            End Set
        End Property

        Public Property ExtendLastCol As Boolean
            Get
                Return m_ExtendLastCol
            End Get
            Set(ByVal value As Boolean)
                m_ExtendLastCol = value
                Changed()
            End Set
        End Property

        ''' <summary>Makes each column as wide as its widest text.</summary>
        Public Sub AutoSizeCols()
            For Col As Integer = 0 To Cols.Count - 1
                Dim Width As Integer = 10
                For Row As Integer = 0 To Rows.Count - 1
                    Width = Math.Max(Width, System.Windows.Forms.TextRenderer.MeasureText(CellText(Row, Col), Font).Width + 8)
                Next
                Cols.Widths(Col) = Width
            Next
            Changed()
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Changed()
        End Sub

        Private Function CellText(ByVal Row As Integer, ByVal Col As Integer) As String
            Dim Value As Object = Item(Row, Col)
            If Value Is Nothing Then Return ""
            Return Value.ToString()
        End Function

        Private Function RowHeight(ByVal Row As Integer) As Integer
            Return If(Rows(Row).Height = -1, Rows.DefaultSize, Rows(Row).Height)
        End Function

        Private Function ColWidth(ByVal Col As Integer) As Integer
            Dim Width As Integer = Cols.Widths(Col)
            If m_ExtendLastCol AndAlso Col = Cols.Count - 1 Then
                Dim Others As Integer = 0
                For C As Integer = 0 To Cols.Count - 2
                    Others += Cols.Widths(C)
                Next
                Width = Math.Max(Width, ClientSize.Width - If(VBar.Visible, VBar.Width, 0) - Others)
            End If
            Return Width
        End Function

        ''' <summary>Drops the cells outside the grid, places the scroll bars and redraws.</summary>
        Friend Sub Changed()
            If Rows Is Nothing OrElse Cols Is Nothing Then Return
            For Each Key As Drawing.Point In New Collections.Generic.List(Of Drawing.Point)(Cells.Keys)
                If Key.X >= Cols.Count OrElse Key.Y >= Rows.Count Then Cells.Remove(Key)
            Next
            Dim TotalWidth As Integer = 0, FixedWidth As Integer = 0, TotalHeight As Integer = 0, FixedHeight As Integer = 0
            For Col As Integer = 0 To Cols.Count - 1
                TotalWidth += Cols.Widths(Col)
                If Col < Cols.Fixed Then FixedWidth += Cols.Widths(Col)
            Next
            For Row As Integer = 0 To Rows.Count - 1
                TotalHeight += RowHeight(Row)
                If Row < Rows.Fixed Then FixedHeight += RowHeight(Row)
            Next
            Dim NeedH As Boolean = TotalWidth > ClientSize.Width
            Dim NeedV As Boolean = TotalHeight > ClientSize.Height - If(NeedH, HBar.Height, 0)
            NeedH = TotalWidth > ClientSize.Width - If(NeedV, VBar.Width, 0)
            Dim ViewWidth As Integer = ClientSize.Width - If(NeedV, VBar.Width, 0)
            Dim ViewHeight As Integer = ClientSize.Height - If(NeedH, HBar.Height, 0)
            SetBar(HBar, NeedH, TotalWidth - FixedWidth, ViewWidth - FixedWidth)
            SetBar(VBar, NeedV, TotalHeight - FixedHeight, ViewHeight - FixedHeight)
            HBar.SetBounds(0, ClientSize.Height - HBar.Height, ViewWidth, HBar.Height)
            VBar.SetBounds(ClientSize.Width - VBar.Width, 0, VBar.Width, ViewHeight)
            Invalidate()
        End Sub

        Private Shared Sub SetBar(ByVal Bar As System.Windows.Forms.ScrollBar, ByVal Needed As Boolean, ByVal Content As Integer, ByVal View As Integer)
            Bar.Visible = Needed
            If Not Needed Then
                Bar.Value = 0
                Return
            End If
            Bar.Maximum = Math.Max(Content, 1)
            Bar.LargeChange = Math.Max(Math.Min(View, Content), 1)
            Bar.SmallChange = 20
            Bar.Value = Math.Min(Bar.Value, Bar.Maximum - Bar.LargeChange + 1)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Changed()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            Changed()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim G As Drawing.Graphics = e.Graphics
            G.Clear(Styles.EmptyArea.BackColor)
            Dim ViewWidth As Integer = ClientSize.Width - If(VBar.Visible, VBar.Width, 0)
            Dim ViewHeight As Integer = ClientSize.Height - If(HBar.Visible, HBar.Height, 0)
            ' Scrolling cells first, then the fixed columns, the fixed rows and their corner on top.
            For Pass As Integer = 0 To 3
                Dim FixedRows As Boolean = Pass >= 2, FixedCols As Boolean = Pass = 1 OrElse Pass = 3
                Dim Y As Integer = If(FixedRows, 0, -VBar.Value)
                For Row As Integer = 0 To Rows.Count - 1
                    Dim Height As Integer = RowHeight(Row)
                    If (Row < Rows.Fixed) = FixedRows Then
                        Dim X As Integer = If(FixedCols, 0, -HBar.Value)
                        For Col As Integer = 0 To Cols.Count - 1
                            Dim Width As Integer = ColWidth(Col)
                            If (Col < Cols.Fixed) = FixedCols AndAlso X < ViewWidth AndAlso Y < ViewHeight Then
                                DrawCell(G, New Drawing.Rectangle(X, Y, Width, Height), CellText(Row, Col), Row < Rows.Fixed OrElse Col < Cols.Fixed)
                            End If
                            X += Width
                        Next
                    End If
                    Y += Height
                Next
            Next
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawCell(ByVal G As Drawing.Graphics, ByVal Bounds As Drawing.Rectangle, ByVal Text As String, ByVal Fixed As Boolean)
            Using Fill As New Drawing.SolidBrush(If(Fixed, Drawing.SystemColors.Control, BackColor))
                G.FillRectangle(Fill, Bounds)
            End Using
            G.DrawRectangle(If(Fixed, Drawing.SystemPens.ControlDark, Drawing.Pens.LightGray), Bounds.X, Bounds.Y, Bounds.Width - 1, Bounds.Height - 1)
            System.Windows.Forms.TextRenderer.DrawText(G, Text, Font, Bounds, Drawing.SystemColors.ControlText,
                System.Windows.Forms.TextFormatFlags.HorizontalCenter Or System.Windows.Forms.TextFormatFlags.VerticalCenter Or System.Windows.Forms.TextFormatFlags.EndEllipsis)
        End Sub
    End Class

    Public Class Row
        ''' <summary>-1 means the grid's default row size.</summary>
        Public Property Height As Integer = -1
    End Class

    ' What the rows and the columns have in common: the count of fixed (header) ones.
    Public MustInherit Class GridAxis
        Protected ReadOnly Grid As C1FlexGrid
        Private m_Fixed As Integer = 1

        Friend Sub New(ByVal Owner As C1FlexGrid)
            Grid = Owner
        End Sub

        Public Property Fixed As Integer
            Get
                Return m_Fixed
            End Get
            Set(ByVal value As Integer)
                m_Fixed = value
                Grid.Changed()
            End Set
        End Property
    End Class

    Public Class RowCollection
        Inherits GridAxis
        Private ReadOnly Items As New Collections.Generic.List(Of Row)
        Private m_DefaultSize As Integer = 17

        Friend Sub New(ByVal Owner As C1FlexGrid)
            MyBase.New(Owner)
            Count = 50
        End Sub

        Public Property Count As Integer
            Get
                Return Items.Count
            End Get
            Set(ByVal value As Integer)
                While Items.Count < value
                    Items.Add(New Row())
                End While
                If Items.Count > value Then Items.RemoveRange(value, Items.Count - value)
                Grid.Changed()
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return m_DefaultSize
            End Get
            Set(ByVal value As Integer)
                m_DefaultSize = value
                Grid.Changed()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return Items(index)
            End Get
        End Property
    End Class

    Public Class ColumnCollection
        Inherits GridAxis
        Friend ReadOnly Widths As New Collections.Generic.List(Of Integer)

        Friend Sub New(ByVal Owner As C1FlexGrid)
            MyBase.New(Owner)
            Count = 10
        End Sub

        Public Property Count As Integer
            Get
                Return Widths.Count
            End Get
            Set(ByVal value As Integer)
                While Widths.Count < value
                    Widths.Add(75)
                End While
                If Widths.Count > value Then Widths.RemoveRange(value, Widths.Count - value)
                Grid.Changed()
            End Set
        End Property
    End Class

    Public Class CellStyleCollection
        Public ReadOnly EmptyArea As New CellStyle()
    End Class

    Public Class CellStyle
        Public Property BackColor As Drawing.Color = Drawing.SystemColors.AppWorkspace
    End Class

End Namespace
