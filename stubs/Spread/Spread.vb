' Stand-in for the FarPoint Spread ActiveX grid (AxFPUSpreadADO wrapper and FPUSpreadADO enums): a small
' working grid over DataGridView with only the members the code uses. Cells are (col, row), 1-based, row 0
' holds the column headers. Col/Row/Col2/Row2/BlockMode pick what the cell property sets apply to;
' -1 (the start value) means the whole column (Row) or the whole row (Col).
Namespace FPUSpreadADO
    Public Enum CellTypeConstants
        CellTypeComboBox = 1
    End Enum
    Public Enum OperationModeConstants
        OperationModeRowMode = 1
    End Enum
    Public Enum SortByConstants
        SortByRow = 1
    End Enum
    Public Enum TextTipFetchMultilineConstants
        TextTipMultiLine = 1
    End Enum
    Public Enum TypeHAlignConstants
        TypeHAlignCenter = 1
    End Enum
    Public Enum UnitTypeConstants
        UnitTypeTwips = 1
    End Enum
    Public Enum UserColActionConstants
        UserColActionSort = 1
    End Enum
End Namespace

Namespace AxFPUSpreadADO
    Public Delegate Sub _DSpreadEvents_ComboSelChangeEventHandler(sender As Object, e As _DSpreadEvents_ComboSelChangeEvent)

    Public Class _DSpreadEvents_ComboSelChangeEvent
        Public col, row As Integer
        Public Sub New(col As Integer, row As Integer)
            Me.col = col : Me.row = row
        End Sub
    End Class

    Public Class _DSpreadEvents_KeyPressEvent
        Public keyAscii As Short
    End Class

    Public Class _DSpreadEvents_TextTipFetchEvent
        Public col, row, tipWidth As Integer, tipText As String, showTip As Boolean
        Public multiLine As FPUSpreadADO.TextTipFetchMultilineConstants
    End Class

    Public Class AxfpSpread
        Inherits UserControl
        Implements ComponentModel.ISupportInitialize

        Public Event ComboSelChange As _DSpreadEvents_ComboSelChangeEventHandler
        Private ReadOnly G As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .EditMode = DataGridViewEditMode.EditOnEnter}
        Private ReadOnly Cb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}
        Private ReadOnly AllBag As New Dictionary(Of String, Object)
        Private CbCell As DataGridViewCell, CbBusy, SortUp As Boolean

        Public Property Col As Integer = -1
        Public Property Row As Integer = -1
        Public Property Col2 As Integer = -1
        Public Property Row2 As Integer = -1
        Public Property BlockMode As Boolean
        ''' <summary>
        ''' DataSource is only stored and binds nothing, whereas Spread fills its cells from the
        ''' bound data source.
        ''' </summary>
        Public Property DataSource As Object
        ''' <summary>
        ''' OcxState is only held and configures nothing, and BeginInit and EndInit below are empty,
        ''' whereas the AxHost-based wrapper applies this saved state to the ActiveX control when
        ''' initialisation ends.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Property BackColorStyle As Object
        Public Property TextTip As Object
        Public Property CellNoteIndicator As Object
        Public Property UnitType As FPUSpreadADO.UnitTypeConstants
        Public Property UserColAction As FPUSpreadADO.UserColActionConstants

        Public Sub New()
            Controls.Add(Cb)
            Controls.Add(G)
            AddHandler G.CellBeginEdit, AddressOf G_CellBeginEdit
            AddHandler G.CellFormatting, AddressOf G_CellFormatting
            AddHandler G.ColumnHeaderMouseClick, AddressOf G_ColumnHeaderMouseClick
            AddHandler G.Scroll, Sub() Cb.Visible = False
            AddHandler Cb.Leave, Sub() Cb.Visible = False
            AddHandler Cb.SelectedIndexChanged, AddressOf Cb_Pick
        End Sub

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Property MaxCols As Integer
            Get
                Return G.ColumnCount
            End Get
            Set
                G.ColumnCount = Value
                For Each c As DataGridViewColumn In G.Columns : c.SortMode = DataGridViewColumnSortMode.NotSortable : Next
            End Set
        End Property

        Public Property MaxRows As Integer
            Get
                Return G.RowCount
            End Get
            Set
                G.RowCount = Value
            End Set
        End Property

        Public ReadOnly Property DataRowCnt As Integer
            Get
                For r = G.RowCount To 1 Step -1
                    For c = 1 To G.ColumnCount
                        If Convert.ToString(G(c - 1, r - 1).Value) <> "" Then Return r
                    Next
                Next
                Return 0
            End Get
        End Property

        Private Function Cell(c As Integer, r As Integer) As DataGridViewCell
            If c < 1 OrElse r < 1 OrElse c > G.ColumnCount OrElse r > G.RowCount Then Return Nothing
            Return G(c - 1, r - 1)
        End Function

        Public Sub SetText(col As Integer, row As Integer, var As Object)
            If row = 0 AndAlso col >= 1 AndAlso col <= G.ColumnCount Then G.Columns(col - 1).HeaderText = Convert.ToString(var)
            Dim x = Cell(col, row)
            If x IsNot Nothing Then x.Value = Convert.ToString(var)
        End Sub

        Public Function GetText(col As Integer, row As Integer, ByRef var As Object) As Boolean
            Dim x = Cell(col, row)
            var = If(x IsNot Nothing, Convert.ToString(x.Value), If(row = 0 AndAlso col >= 1 AndAlso col <= G.ColumnCount, G.Columns(col - 1).HeaderText, ""))
            Return CStr(var) <> ""
        End Function

        Public Function SetArray(colLeft As Integer, rowTop As Integer, varArray As Object) As Boolean
            Dim a As Array = varArray
            For i = 0 To a.GetLength(0) - 1
                For j = 0 To a.GetLength(1) - 1
                    SetText(colLeft + j, rowTop + i, a.GetValue(i + a.GetLowerBound(0), j + a.GetLowerBound(1)))
                Next
            Next
            Return True
        End Function

        Public Function ClearRange(col As Integer, row As Integer, col2 As Integer, row2 As Integer, dataOnly As Boolean) As Boolean
            For c = Math.Max(col, 1) To Math.Min(col2, G.ColumnCount)
                For r = Math.Max(row, 1) To Math.Min(row2, G.RowCount)
                    G(c - 1, r - 1).Value = Nothing
                    If Not dataOnly Then G(c - 1, r - 1).Tag = Nothing : G(c - 1, r - 1).ToolTipText = ""
                Next
            Next
            Return True
        End Function

        ' Sorts the rows row..row2 of the block by column sortKeys (sortKeyOrder 2 = descending).
        Public Function Sort(col As Integer, row As Integer, col2 As Integer, row2 As Integer, sortBy As FPUSpreadADO.SortByConstants, sortKeys As Object, sortKeyOrder As Object) As Boolean
            ' The sortBy argument is ignored and rows are always reordered, whereas Spread can
            ' also reorder columns when it is given its sort-by-column value.
            Dim c1 = Math.Max(col, 1), r1 = Math.Max(row, 1), k = CInt(sortKeys) - c1, L As New List(Of Object(,))
            col2 = Math.Min(col2, G.ColumnCount) : row2 = Math.Min(row2, G.RowCount)
            For r = r1 To row2
                Dim x(col2 - c1, 2) As Object
                For c = c1 To col2
                    x(c - c1, 0) = G(c - 1, r - 1).Value : x(c - c1, 1) = G(c - 1, r - 1).Tag : x(c - c1, 2) = G(c - 1, r - 1).ToolTipText
                Next
                L.Add(x)
            Next
            L = L.OrderBy(Function(x) Convert.ToString(x(k, 0)), StringComparer.CurrentCultureIgnoreCase).ToList()
            If CInt(sortKeyOrder) = 2 Then L.Reverse()
            For r = r1 To row2
                For c = c1 To col2
                    Dim x = L(r - r1), e = G(c - 1, r - 1)
                    e.Value = x(c - c1, 0) : e.Tag = x(c - c1, 1) : e.ToolTipText = x(c - c1, 2)
                Next
            Next
            Return True
        End Function

        ' Cells, columns, rows or the whole grid that the next property set applies to.
        Private Function Targets() As List(Of Object)
            Dim L As New List(Of Object)
            Dim c2 = If(BlockMode, Math.Max(Col, Col2), Col), r2 = If(BlockMode, Math.Max(Row, Row2), Row)
            If Col < 0 AndAlso Row < 0 Then
                L.Add(AllBag)
            ElseIf Row < 0 Then
                For c = Math.Max(Col, 1) To Math.Min(c2, G.ColumnCount) : L.Add(G.Columns(c - 1)) : Next
            ElseIf Col < 0 Then
                For r = Math.Max(Row, 1) To Math.Min(r2, G.RowCount) : L.Add(G.Rows(r - 1)) : Next
            Else
                For c = Math.Max(Col, 1) To Math.Min(c2, G.ColumnCount)
                    For r = Math.Max(Row, 1) To Math.Min(r2, G.RowCount) : L.Add(G(c - 1, r - 1)) : Next
                Next
            End If
            Return L
        End Function

        Private Sub Put(k As String, v As Object)
            For Each t In Targets()
                Dim d As Dictionary(Of String, Object) = If(t Is AllBag, t, t.Tag)
                If d Is Nothing Then d = New Dictionary(Of String, Object) : t.Tag = d
                d(k) = v
                If k = "N" AndAlso TypeOf t Is DataGridViewCell Then t.ToolTipText = v
            Next
            G.Invalidate()
        End Sub

        ' Value of a cell property: the cell's own, else its column's, else its row's, else the grid's.
        Private Function Att(c As Integer, r As Integer, k As String) As Object
            Dim x = Cell(c, r)
            If x Is Nothing Then Return Nothing
            For Each o In New Object() {x.Tag, G.Columns(c - 1).Tag, G.Rows(r - 1).Tag, AllBag}
                Dim d = TryCast(o, Dictionary(Of String, Object))
                If d IsNot Nothing AndAlso d.ContainsKey(k) Then Return d(k)
            Next
            Return Nothing
        End Function

        Public WriteOnly Property CellType As FPUSpreadADO.CellTypeConstants
            Set
                Put("T", Value)
            End Set
        End Property
        Public WriteOnly Property TypeComboBoxList As String
            Set
                Put("I", Value)
            End Set
        End Property
        Public WriteOnly Property TypeHAlign As FPUSpreadADO.TypeHAlignConstants
            Set
                Put("H", Value)
            End Set
        End Property
        Public WriteOnly Property Lock As Boolean
            Set
                Put("L", Value)
            End Set
        End Property
        Public Shadows WriteOnly Property BackColor As Color
            Set
                Put("B", Value)
            End Set
        End Property
        Public Property CellNote As String
            Get
                Return Convert.ToString(Att(Col, Row, "N"))
            End Get
            Set
                Put("N", Value)
            End Set
        End Property
        Public ReadOnly Property IsFetchCellNote As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Without twips the value is taken as pixels, whereas Spread's default unit measures
        ''' column widths in characters of the default font.
        ''' </summary>
        Public WriteOnly Property ColWidth(col As Integer) As Double
            Set
                G.Columns(col - 1).Width = CInt(If(UnitType = FPUSpreadADO.UnitTypeConstants.UnitTypeTwips, Value / 15, Value))
            End Set
        End Property
        Public WriteOnly Property FontName As String
            Set
                Font = New Font(Value, Font.Size)
            End Set
        End Property
        ''' <summary>
        ''' Only row mode has an effect here, and any other value leaves the grid as it was, whereas
        ''' Spread also switches into its normal, read-only, single, multi and extended modes.
        ''' </summary>
        Public WriteOnly Property OperationMode As FPUSpreadADO.OperationModeConstants
            Set
                If Value = FPUSpreadADO.OperationModeConstants.OperationModeRowMode Then G.SelectionMode = DataGridViewSelectionMode.FullRowSelect : G.ReadOnly = True
            End Set
        End Property
        Public WriteOnly Property RowHeadersShow As Boolean
            Set
                G.RowHeadersVisible = Value
            End Set
        End Property

        Private Sub G_CellFormatting(s As Object, e As DataGridViewCellFormattingEventArgs)
            Dim b = Att(e.ColumnIndex + 1, e.RowIndex + 1, "B")
            If b IsNot Nothing Then e.CellStyle.BackColor = b
            If Att(e.ColumnIndex + 1, e.RowIndex + 1, "H") IsNot Nothing Then e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End Sub

        ' Locked cells take no edit; combo cells open their list as a drop-down over the cell instead.
        Private Sub G_CellBeginEdit(s As Object, e As DataGridViewCellCancelEventArgs)
            Dim c = e.ColumnIndex + 1, r = e.RowIndex + 1
            If Att(c, r, "L") Then
                e.Cancel = True
            ElseIf Att(c, r, "T") IsNot Nothing Then
                e.Cancel = True
                CbCell = G(c - 1, r - 1)
                BeginInvoke(New MethodInvoker(AddressOf ShowCombo))
            End If
        End Sub

        Private Sub ShowCombo()
            CbBusy = True
            Cb.Items.Clear()
            Cb.Items.AddRange(Split(Convert.ToString(Att(CbCell.ColumnIndex + 1, CbCell.RowIndex + 1, "I")), vbTab))
            Cb.SelectedItem = CbCell.Value
            CbBusy = False
            Cb.Bounds = G.GetCellDisplayRectangle(CbCell.ColumnIndex, CbCell.RowIndex, False)
            Cb.Visible = True : Cb.BringToFront() : Cb.Focus() : Cb.DroppedDown = True
        End Sub

        Private Sub Cb_Pick(s As Object, e As EventArgs)
            If CbBusy OrElse Not Cb.Visible Then Return
            CbCell.Value = Convert.ToString(Cb.SelectedItem)
            Cb.Visible = False
            RaiseEvent ComboSelChange(Me, New _DSpreadEvents_ComboSelChangeEvent(CbCell.ColumnIndex + 1, CbCell.RowIndex + 1))
        End Sub

        Private Sub G_ColumnHeaderMouseClick(s As Object, e As DataGridViewCellMouseEventArgs)
            If UserColAction <> FPUSpreadADO.UserColActionConstants.UserColActionSort Then Return
            SortUp = Not SortUp
            Sort(1, 1, G.ColumnCount, DataRowCnt, FPUSpreadADO.SortByConstants.SortByRow, e.ColumnIndex + 1, If(SortUp, 1, 2))
        End Sub
    End Class
End Namespace
