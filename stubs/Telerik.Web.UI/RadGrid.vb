' Stand-in for the Telerik.Web.UI grid: only what the Queued Emails page calls. It binds the DataTable
' the page hands it, filters, sorts and pages it through System.Data.DataView, and renders a plain
' HTML table whose commands post back through __doPostBack. Its state is kept in view state.
Namespace Telerik.Web.UI
    Public Enum GridKnownFunction
        NoFilter
        Contains
        DoesNotContain
        StartsWith
        EndsWith
        EqualTo
        NotEqualTo
        GreaterThan
        LessThan
        GreaterThanOrEqualTo
        LessThanOrEqualTo
        Between
        NotBetween
        IsEmpty
        NotIsEmpty
        IsNull
        NotIsNull
    End Enum

    Public Enum GridPagerMode
        NextPrevAndNumeric
    End Enum

    Public Enum GridItemType
        Item
        FilteringItem
    End Enum

    ''' <summary>
    ''' Carries no data in this stub, unlike Telerik's GridNeedDataSourceEventArgs, which also tells
    ''' the handler the RebindReason.
    ''' </summary>
    Public Class GridNeedDataSourceEventArgs
        Inherits EventArgs
    End Class

    Public Class GridPagerStyle
        Public Property AlwaysVisible As Boolean
        Public Property Mode As GridPagerMode
    End Class

    Public Class GridGroupingSettings
        Public Property CaseSensitive As Boolean = True
    End Class

    Public Class GridSelecting
        Public Property AllowRowSelect As Boolean
    End Class

    Public Class GridResizing
        Public Property AllowResizeToFit As Boolean
        Public Property AllowColumnResize As Boolean
        Public Property AllowRowResize As Boolean
        Public Property ResizeGridOnColumnResize As Boolean
        Public Property ClipCellContentOnResize As Boolean
        Public Property EnableRealTimeResize As Boolean
    End Class

    ''' <summary>
    ''' These settings are stored but never read when the grid renders. Column reordering, resizing,
    ''' row selection and hover styles therefore do nothing in this stub, unlike Telerik, which
    ''' turns them on in the browser.
    ''' </summary>
    Public Class GridClientSettings
        Public Enum GridColumnsReorderMethod
            Reorder
        End Enum

        Public Property AllowColumnsReorder As Boolean
        Public Property ReorderColumnsOnClient As Boolean
        Public Property ColumnsReorderMethod As GridColumnsReorderMethod
        Public Property EnableRowHoverStyle As Boolean
        Public ReadOnly Property Selecting As New GridSelecting()
        Public ReadOnly Property Resizing As New GridResizing()
    End Class

    ''' <summary>A column that shows its field's value, HTML-encoded.</summary>
    Public Class GridColumn
        Public Property DataField As String
        Public Property HeaderText As String
        Public Property SortExpression As String
        Public Property UniqueName As String
        Public Property DataType As Type
        Public ReadOnly Property HeaderStyle As New TableItemStyle()
        Public ReadOnly Property ItemStyle As New TableItemStyle()
        Public Property FilterControlWidth As Unit
        Public Property Reorderable As Boolean = True
        Public Property AutoPostBackOnFilter As Boolean
        Public Property CurrentFilterFunction As GridKnownFunction

        Friend Overridable Sub InitializeCell(cell As TableCell, row As DataRowView)
            cell.Text = HttpUtility.HtmlEncode(Convert.ToString(row(DataField)))
        End Sub
    End Class

    ''' <summary>
    ''' Behaves exactly as GridColumn here: its value is shown as plain converted text and filtered
    ''' through a text box, where Telerik's date column filters through a date picker.
    ''' </summary>
    Public Class GridDateTimeColumn
        Inherits GridColumn
    End Class

    ''' <summary>A column whose cells are its ItemTemplate, instantiated in the row's GridItem.</summary>
    Public Class GridTemplateColumn
        Inherits GridColumn
        Public Property ItemTemplate As ITemplate

        Friend Overrides Sub InitializeCell(cell As TableCell, row As DataRowView)
            ItemTemplate.InstantiateIn(cell)
        End Sub
    End Class

    Public Class GridColumnCollection
        Inherits List(Of GridColumn)
    End Class

    ''' <summary>A row of the grid: the naming and binding container of its templates.</summary>
    Public Class GridItem
        Inherits TableRow
        Implements INamingContainer, IDataItemContainer

        Friend ReadOnly ItemType As GridItemType
        Private ReadOnly Item As Object
        Private ReadOnly Index As Integer

        Friend Sub New(itemType As GridItemType, dataItem As Object, index As Integer)
            Me.ItemType = itemType
            Item = dataItem
            Me.Index = index
        End Sub

        Public ReadOnly Property DataItem As Object Implements IDataItemContainer.DataItem
            Get
                Return Item
            End Get
        End Property

        Public ReadOnly Property DataItemIndex As Integer Implements IDataItemContainer.DataItemIndex, IDataItemContainer.DisplayIndex
            Get
                Return Index
            End Get
        End Property
    End Class

    ''' <summary>The filter row: a cell for each column, found by the column's UniqueName.</summary>
    Public Class GridFilteringItem
        Inherits GridItem

        Friend Sub New()
            MyBase.New(GridItemType.FilteringItem, Nothing, -1)
            ID = "Filter"
        End Sub

        Default Public ReadOnly Property Item(columnUniqueName As String) As TableCell
            Get
                Return CType(FindControl(columnUniqueName), TableCell)
            End Get
        End Property
    End Class

    Public Class GridTableView
        Private ReadOnly Owner As RadGrid

        Friend Sub New(owner As RadGrid)
            Me.Owner = owner
        End Sub

        Public Property DataKeyNames As String()
        Public Property ClientDataKeyNames As String()
        Public ReadOnly Property Columns As New GridColumnCollection()

        Public ReadOnly Property PagerStyle As GridPagerStyle
            Get
                Return Owner.PagerStyle
            End Get
        End Property

        ''' <summary>The filter clauses in force, joined by " AND ", in DataView RowFilter syntax.</summary>
        Public Property FilterExpression As String
            Get
                Return CStr(Owner.State("FilterExpression"))
            End Get
            Set(value As String)
                Owner.State("FilterExpression") = value
            End Set
        End Property

        Public Function GetItems(itemType As GridItemType) As GridItem()
            Return Owner.Items.FindAll(Function(i) i.ItemType = itemType).ToArray()
        End Function
    End Class

    Public Class RadGrid
        Inherits WebControl
        Implements INamingContainer, IPostBackEventHandler

        ' The filter clause of each function, by its place in GridKnownFunction: {0} the field, {1} the
        ' value as text, {2} the value as a literal of the column's type.
        Private Shared ReadOnly Clauses As String() = {"", "({0} LIKE '%{1}%')", "(NOT {0} LIKE '%{1}%')", "({0} LIKE '{1}%')",
            "({0} LIKE '%{1}')", "({0} = {2})", "({0} <> {2})", "({0} > {2})", "({0} < {2})", "({0} >= {2})", "({0} <= {2})"}

        Public Event NeedDataSource(sender As Object, e As GridNeedDataSourceEventArgs)
        Public Event DataBound(sender As Object, e As EventArgs)

        Public ReadOnly Property MasterTableView As GridTableView
        Public ReadOnly Property PagerStyle As New GridPagerStyle()
        Public ReadOnly Property GroupingSettings As New GridGroupingSettings()
        Public ReadOnly Property ClientSettings As New GridClientSettings()
        Public ReadOnly Property FilterMenu As New GridFilterMenu()
        Public Property AllowPaging As Boolean
        Public Property AllowSorting As Boolean
        Public Property AllowFilteringByColumn As Boolean
        ''' <summary>
        ''' Never read: this stub renders only the columns added to Columns, while Telerik generates
        ''' columns from the data source when this is True.
        ''' </summary>
        Public Property AutoGenerateColumns As Boolean
        Public Property EnableLinqExpressions As Boolean
        Public Property ShowStatusBar As Boolean
        ''' <summary>
        ''' Stored only: no skin styles or images are rendered for it, unlike Telerik.
        ''' </summary>
        Public Property Skin As String
        Public Property PageSize As Integer = 10
        Public Property DataSource As Object
        Friend ReadOnly Items As New List(Of GridItem)
        Private Bound As Boolean

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            MasterTableView = New GridTableView(Me)
        End Sub

        Public ReadOnly Property Columns As GridColumnCollection
            Get
                Return MasterTableView.Columns
            End Get
        End Property

        Friend ReadOnly Property State As StateBag
            Get
                Return ViewState
            End Get
        End Property

        Private Property PageIndex As Integer
            Get
                Return CInt(ViewState("PageIndex"))
            End Get
            Set(value As Integer)
                ViewState("PageIndex") = value
            End Set
        End Property

        ''' <summary>Asks the page for its data again and binds it.</summary>
        Public Sub Rebind()
            DataSource = Nothing
            RaiseEvent NeedDataSource(Me, New GridNeedDataSourceEventArgs())
            Dim view As New DataView()
            Dim table As DataTable = TryCast(DataSource, DataTable)
            If table IsNot Nothing Then
                table.CaseSensitive = GroupingSettings.CaseSensitive
                view = New DataView(table, MasterTableView.FilterExpression, CStr(ViewState("Sort")), DataViewRowState.CurrentRows)
            End If
            Dim pages As Integer = If(AllowPaging, Math.Max(1, (view.Count + PageSize - 1) \ PageSize), 1)
            PageIndex = Math.Min(PageIndex, pages - 1)

            Controls.Clear()
            Items.Clear()
            Dim grid As New Table() With {.EnableViewState = False, .Width = Unit.Percentage(100)}
            Controls.Add(grid)
            Dim header As New TableRow()
            grid.Rows.Add(header)
            For Each column As GridColumn In Columns
                Dim cell As New TableHeaderCell()
                cell.ApplyStyle(column.HeaderStyle)
                header.Cells.Add(cell)
                Dim link As New HyperLink() With {.Text = HttpUtility.HtmlEncode(column.HeaderText)}
                If AllowSorting Then link.NavigateUrl = Page.ClientScript.GetPostBackClientHyperlink(Me, "Sort$" & column.SortExpression)
                cell.Controls.Add(link)
            Next

            If AllowFilteringByColumn Then
                Dim filter As New GridFilteringItem()
                grid.Rows.Add(filter)
                Items.Add(filter)
                For Each column As GridColumn In Columns
                    If ViewState("Function_" & column.UniqueName) IsNot Nothing Then column.CurrentFilterFunction = CType(ViewState("Function_" & column.UniqueName), GridKnownFunction)
                    Dim cell As New TableCell() With {.ID = column.UniqueName}
                    filter.Cells.Add(cell)
                    Dim box As New TextBox() With {.ID = "FilterTextBox_" & column.UniqueName, .Width = column.FilterControlWidth, .Text = Posted("FilterTextBox_", column)}
                    Dim menu As New DropDownList() With {.ID = "FilterFunction_" & column.UniqueName, .CssClass = "rgFilter"}
                    For Each item As ListItem In FilterMenu.Items
                        menu.Items.Add(item.Text)
                    Next
                    menu.SelectedValue = column.CurrentFilterFunction.ToString()
                    menu.Attributes("onchange") = Page.ClientScript.GetPostBackEventReference(Me, "Filter$" & column.UniqueName)
                    If column.AutoPostBackOnFilter Then box.Attributes("onchange") = menu.Attributes("onchange")
                    cell.Controls.Add(box)
                    cell.Controls.Add(menu)
                Next
            End If

            Dim first As Integer = If(AllowPaging, PageIndex * PageSize, 0)
            For index As Integer = first To Math.Min(view.Count, If(AllowPaging, first + PageSize, view.Count)) - 1
                Dim item As New GridItem(GridItemType.Item, view(index), index)
                grid.Rows.Add(item)
                Items.Add(item)
                For Each column As GridColumn In Columns
                    Dim cell As New TableCell()
                    cell.ApplyStyle(column.ItemStyle)
                    item.Cells.Add(cell)
                    column.InitializeCell(cell, view(index))
                Next
                item.DataBind()
            Next

            If AllowPaging AndAlso (pages > 1 OrElse PagerStyle.AlwaysVisible) Then
                Dim pager As New TableCell() With {.ColumnSpan = Columns.Count}
                grid.Rows.Add(New TableRow())
                grid.Rows(grid.Rows.Count - 1).Cells.Add(pager)
                AddPagerLink(pager, "&lt;", PageIndex - 1, PageIndex > 0)
                For number As Integer = 0 To pages - 1
                    AddPagerLink(pager, (number + 1).ToString(), number, number <> PageIndex)
                Next
                AddPagerLink(pager, "&gt;", PageIndex + 1, PageIndex < pages - 1)
                pager.Controls.Add(New LiteralControl(String.Format("Page {0} of {1}, {2} items", PageIndex + 1, pages, view.Count)))
            End If
            Bound = True
            RaiseEvent DataBound(Me, EventArgs.Empty)
        End Sub

        Private Sub AddPagerLink(pager As TableCell, text As String, index As Integer, enabled As Boolean)
            Dim link As New HyperLink() With {.Text = text}
            If enabled Then link.NavigateUrl = Page.ClientScript.GetPostBackClientHyperlink(Me, "Page$" & index)
            pager.Controls.Add(link)
            pager.Controls.Add(New LiteralControl(" "))
        End Sub

        ' What the browser posted in a filter row control of the column.
        Private Function Posted(prefix As String, column As GridColumn) As String
            Return Page.Request.Form(UniqueID & "$Filter$" & prefix & column.UniqueName)
        End Function

        Private Function FilterClause(column As GridColumn, value As String) As String
            Dim index As Integer = column.CurrentFilterFunction
            ' Functions after LessThanOrEqualTo (Between, NotBetween, IsEmpty, NotIsEmpty, IsNull,
            ' NotIsNull) get no clause, so choosing them filters nothing in this stub, unlike
            ' Telerik, which applies them.
            If String.IsNullOrEmpty(value) OrElse index >= Clauses.Length Then Return ""
            Dim field As String = "[" & column.DataField & "]"
            Dim text As String = value.Replace("'", "''")
            Dim literal As String = "'" & text & "'"
            Dim day As DateTime
            If column.DataType Is GetType(DateTime) AndAlso index < GridKnownFunction.EqualTo Then
                field = "Convert(" & field & ", 'System.String')"
            ElseIf column.DataType Is GetType(DateTime) Then
                ' A value that is not a date filters nothing out.
                If Not DateTime.TryParse(value, day) Then Return ""
                literal = day.ToString("#MM\/dd\/yyyy HH:mm:ss#", CultureInfo.InvariantCulture)
            End If
            Return String.Format(Clauses(index), field, text, literal)
        End Function

        ''' <summary>Runs a command of the grid: Page$index, Sort$field or Filter$column.</summary>
        Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim command As String() = eventArgument.Split("$"c)
            Select Case command(0)
                Case "Page"
                    PageIndex = CInt(command(1))
                Case "Sort"
                    Dim sort As String = "[" & command(1) & "] ASC"
                    ' A header click only flips that one column between ascending and descending
                    ' and replaces any other sort. Telerik, by default, returns the column to
                    ' unsorted on a third click.
                    ViewState("Sort") = If(CStr(ViewState("Sort")) = sort, "[" & command(1) & "] DESC", sort)
                Case "Filter"
                    Dim column As GridColumn = Columns.Find(Function(c) c.UniqueName = command(1))
                    column.CurrentFilterFunction = CType([Enum].Parse(GetType(GridKnownFunction), Posted("FilterFunction_", column)), GridKnownFunction)
                    ViewState("Function_" & column.UniqueName) = CInt(column.CurrentFilterFunction)
                    Dim filters As New List(Of String)(If(MasterTableView.FilterExpression, "").Split({" AND "}, StringSplitOptions.RemoveEmptyEntries))
                    filters.RemoveAll(Function(f) f.Contains("[" & column.DataField & "]"))
                    filters.Add(FilterClause(column, Posted("FilterTextBox_", column)))
                    MasterTableView.FilterExpression = String.Join(" AND ", filters.Where(Function(f) f <> ""))
                    PageIndex = 0
            End Select
            Rebind()
        End Sub

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            If Not Bound Then Rebind()
        End Sub
    End Class
End Namespace
