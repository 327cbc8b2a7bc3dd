' Stand-in for the grid of Telerik UI for ASP.NET AJAX (RadGrid), written from the page's calls.
' It raises NeedDataSource when it needs rows, builds one row per record of the current page
' (templates instantiated and data-bound, bound columns formatted with DataFormatString), raises
' ItemDataBound per row and ItemCommand for a command from a row, and pages and sorts through
' postbacks. It renders a plain HTML table; skins and client settings are kept as set and do
' nothing more.
Namespace Telerik.Web.UI

    ''' <summary>
    ''' Only the flat numbered pager is drawn here, whatever PagerStyle.Mode says, so GridPagerMode
    ''' is kept as set and changes nothing.
    ''' </summary>
    Public Enum GridPagerMode
        NextPrevAndNumeric
        Advanced
    End Enum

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
        Custom
    End Enum

    Public Class GridPagerStyle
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

    Public Class GridClientSettings
        Public Property AllowColumnsReorder As Boolean
        Public Property EnableRowHoverStyle As Boolean
        Public ReadOnly Property Selecting As New GridSelecting
        Public ReadOnly Property Resizing As New GridResizing
    End Class

    ' The filter menu holds one item per filter function; it is rendered hidden.
    Public Class GridFilterMenu
        Inherits RadMenu

        Public Sub New()
            Style(HtmlTextWriterStyle.Display) = "none"
            For Each name As String In [Enum].GetNames(GetType(GridKnownFunction))
                Items.Add(New RadMenuItem With {.Text = name, .PostBack = False})
            Next
        End Sub

    End Class

    Public MustInherit Class GridColumn
        Public Property UniqueName As String
        Public Property DataField As String
        Public Property SortExpression As String = ""
        Public Property HeaderText As String
        Public Property DataType As Type
        Public Property Visible As Boolean = True
        Public Property Reorderable As Boolean = True
        Public Property AllowFiltering As Boolean = True
        Public Property AutoPostBackOnFilter As Boolean
        Public Property CurrentFilterFunction As GridKnownFunction
        Public Property FilterControlWidth As Unit
        Public ReadOnly Property HeaderStyle As New TableItemStyle
        Public ReadOnly Property ItemStyle As New TableItemStyle

        Friend MustOverride Sub InitializeCell(ByVal cell As TableCell, ByVal dataItem As Object)
    End Class

    Public Class GridTemplateColumn
        Inherits GridColumn

        Public Property ItemTemplate As ITemplate

        Friend Overrides Sub InitializeCell(ByVal cell As TableCell, ByVal dataItem As Object)
            ItemTemplate.InstantiateIn(cell)
        End Sub

    End Class

    Public Class GridBoundColumn
        Inherits GridColumn

        Public Property DataFormatString As String = "{0}"

        Friend Overrides Sub InitializeCell(ByVal cell As TableCell, ByVal dataItem As Object)
            ' Values are always HTML-encoded here. The library's GridBoundColumn leaves them
            ' unencoded unless its HtmlEncode is set.
            cell.Text = HttpUtility.HtmlEncode(String.Format(DataFormatString, DataBinder.Eval(dataItem, DataField)))
        End Sub

    End Class

    Public Class GridDateTimeColumn
        Inherits GridBoundColumn
    End Class

    Public Class GridColumnCollection
        Inherits List(Of GridColumn)

        Public Function FindByUniqueName(ByVal uniqueName As String) As GridColumn
            Return Find(Function(column) column.UniqueName = uniqueName)
        End Function

    End Class

    Public Class GridTableView
        Public Property DataKeyNames As String()
        Public Property ClientDataKeyNames As String()
        Public ReadOnly Property Columns As New GridColumnCollection
        ' Each sort expression is a field name, followed by " DESC" when descending.
        Public ReadOnly Property SortExpressions As New List(Of String)
        Public ReadOnly Property GroupByExpressions As New List(Of String)
    End Class

    ' A row of the grid: the naming and data item container of its cells' controls.
    Public Class GridItem
        Inherits TableRow
        Implements INamingContainer, IDataItemContainer

        Public Sub New(ByVal dataItem As Object, ByVal index As Integer)
            Me.DataItem = dataItem
            DataItemIndex = index
        End Sub

        Public ReadOnly Property DataItem As Object Implements IDataItemContainer.DataItem
        Public ReadOnly Property DataItemIndex As Integer Implements IDataItemContainer.DataItemIndex

        Public ReadOnly Property DisplayIndex As Integer Implements IDataItemContainer.DisplayIndex
            Get
                Return DataItemIndex
            End Get
        End Property

    End Class

    Public Class GridDataItem
        Inherits GridItem

        Public Sub New(ByVal dataItem As Object, ByVal index As Integer)
            MyBase.New(dataItem, index)
        End Sub

    End Class

    Public Class GridItemEventArgs
        Inherits EventArgs

        Public Sub New(ByVal item As GridItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As GridItem

    End Class

    Public Class GridCommandEventArgs
        Inherits CommandEventArgs

        ''' <summary>
        ''' Carries only the command name and argument. The library's version also gives the row
        ''' (Item) and the control that raised the command (CommandSource).
        ''' </summary>
        Public Sub New(ByVal e As CommandEventArgs)
            MyBase.New(e)
        End Sub

    End Class

    Public Class GridNeedDataSourceEventArgs
        Inherits EventArgs
    End Class

    Public Class RadGrid
        Inherits WebControl
        Implements INamingContainer, IPostBackEventHandler

        Public Event NeedDataSource(ByVal sender As Object, ByVal e As GridNeedDataSourceEventArgs)
        Public Event ItemDataBound(ByVal sender As Object, ByVal e As GridItemEventArgs)
        Public Event ItemCommand(ByVal sender As Object, ByVal e As GridCommandEventArgs)

        ' The rows are rebuilt from the data on every request that shows or uses them, so they keep
        ' no view state of their own.
        Private ReadOnly rows As New PlaceHolder With {.EnableViewState = False}
        Private bound As Boolean
        Private pageIndex As Integer
        Private pageCount As Integer

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            CssClass = "RadGrid"
            Controls.Add(rows)
            Controls.Add(FilterMenu)
        End Sub

        Public Property DataSource As Object
        Public Property AllowPaging As Boolean
        Public Property AllowSorting As Boolean
        Public Property PageSize As Integer = 10
        Public Property Skin As String
        Public Property AutoGenerateColumns As Boolean = True
        Public Property ShowStatusBar As Boolean
        Public Property EnableLinqExpressions As Boolean = True
        Public ReadOnly Property PagerStyle As New GridPagerStyle
        Public ReadOnly Property MasterTableView As New GridTableView
        Public ReadOnly Property GroupingSettings As New GridGroupingSettings
        Public ReadOnly Property ClientSettings As New GridClientSettings
        Public ReadOnly Property FilterMenu As New GridFilterMenu

        Public ReadOnly Property Columns As GridColumnCollection
            Get
                Return MasterTableView.Columns
            End Get
        End Property

        ' Raises NeedDataSource and builds the rows of the current page from the records it gave.
        Public Sub Rebind()
            ' Column filters (AllowFiltering, CurrentFilterFunction) and GroupByExpressions are
            ' not applied to the records here. The library's grid filters and groups the rows it
            ' binds.
            RaiseEvent NeedDataSource(Me, New GridNeedDataSourceEventArgs())
            Dim table As DataTable = TryCast(DataSource, DataTable)
            Dim records As IEnumerable(Of Object) = If(table IsNot Nothing, table.DefaultView, DirectCast(DataSource, IEnumerable)).Cast(Of Object)()
            If MasterTableView.SortExpressions.Count > 0 Then
                Dim sort As String() = MasterTableView.SortExpressions(0).Split(" "c)
                Dim key As Func(Of Object, Object) = Function(record) SortKey(record, sort(0))
                records = If(sort.Length > 1, records.OrderByDescending(key, Comparer(Of Object).Default), records.OrderBy(key, Comparer(Of Object).Default))
            End If
            Dim recordList As List(Of Object) = records.ToList()
            pageCount = If(AllowPaging, Math.Max(1, (recordList.Count + PageSize - 1) \ PageSize), 1)
            pageIndex = Math.Min(pageIndex, pageCount - 1)
            If AllowPaging Then
                recordList = recordList.Skip(pageIndex * PageSize).Take(PageSize).ToList()
            End If

            rows.Controls.Clear()
            Dim visibleColumns As List(Of GridColumn) = Columns.FindAll(Function(c) c.Visible)
            For i As Integer = 0 To recordList.Count - 1
                ' Rows are named i0, i1 and so on directly under the grid, so a row control's
                ' UniqueID reads like RadGrid1$i0$LinkButton1. The library's grid nests rows
                ' inside its table view under generated IDs, so its UniqueIDs differ.
                Dim item As New GridDataItem(recordList(i), i) With {.ID = "i" & i}
                For Each column As GridColumn In visibleColumns
                    Dim cell As New TableCell()
                    cell.ApplyStyle(column.ItemStyle)
                    column.InitializeCell(cell, recordList(i))
                    item.Cells.Add(cell)
                Next
                rows.Controls.Add(item)
                item.DataBind()
                RaiseEvent ItemDataBound(Me, New GridItemEventArgs(item))
            Next
            bound = True
        End Sub

        ' Null values sort first.
        Private Shared Function SortKey(ByVal record As Object, ByVal field As String) As Object
            Dim value As Object = DataBinder.Eval(record, field)
            Return If(TypeOf value Is DBNull, Nothing, value)
        End Function

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            Page.RegisterRequiresControlState(Me)
        End Sub

        ' A postback from a control in a row needs the rows before its event is raised.
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            If Page.IsPostBack AndAlso (Page.Request.Form("__EVENTTARGET") & "").StartsWith(UniqueID & IdSeparator) Then
                Rebind()
            End If
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Not bound Then
                Rebind()
            End If
        End Sub

        Protected Overrides Function SaveControlState() As Object
            Return New Object() {pageIndex, MasterTableView.SortExpressions.ToArray()}
        End Function

        Protected Overrides Sub LoadControlState(ByVal savedState As Object)
            Dim state As Object() = DirectCast(savedState, Object())
            pageIndex = CInt(state(0))
            MasterTableView.SortExpressions.AddRange(DirectCast(state(1), String()))
        End Sub

        ' A command from a control in a row, such as a LinkButton's, becomes ItemCommand.
        Protected Overrides Function OnBubbleEvent(ByVal source As Object, ByVal args As EventArgs) As Boolean
            Dim command As CommandEventArgs = TryCast(args, CommandEventArgs)
            If command Is Nothing Then
                Return False
            End If
            ' Every command goes only to ItemCommand here. The library's grid also acts on its
            ' built-in command names, such as Sort, Page and Delete.
            RaiseEvent ItemCommand(Me, New GridCommandEventArgs(command))
            Return True
        End Function

        ' "Sort$Field" sorts by that field, descending when it was already ascending;
        ' "Page$N" shows page N (from 0).
        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim argument As String() = eventArgument.Split("$"c)
            If argument(0) = "Sort" Then
                ' Clicks here alternate between ascending and descending, so a third click sorts
                ' ascending again. By default the library's grid returns to the unsorted order on
                ' the third click.
                Dim ascending As Boolean = MasterTableView.SortExpressions.Count > 0 AndAlso MasterTableView.SortExpressions(0) = argument(1)
                MasterTableView.SortExpressions.Clear()
                MasterTableView.SortExpressions.Add(argument(1) & If(ascending, " DESC", ""))
            Else
                pageIndex = CInt(argument(1))
            End If
            Rebind()
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            Dim visibleColumns As List(Of GridColumn) = Columns.FindAll(Function(c) c.Visible)
            writer.RenderBeginTag(HtmlTextWriterTag.Table)
            writer.RenderBeginTag(HtmlTextWriterTag.Thead)
            writer.RenderBeginTag(HtmlTextWriterTag.Tr)
            For Each column As GridColumn In visibleColumns
                column.HeaderStyle.AddAttributesToRender(writer)
                writer.RenderBeginTag(HtmlTextWriterTag.Th)
                If AllowSorting AndAlso column.SortExpression <> "" Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, "Sort$" & column.SortExpression))
                    writer.RenderBeginTag(HtmlTextWriterTag.A)
                    writer.WriteEncodedText(column.HeaderText)
                    writer.RenderEndTag()
                Else
                    writer.WriteEncodedText(column.HeaderText)
                End If
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
            writer.RenderEndTag()
            writer.RenderBeginTag(HtmlTextWriterTag.Tbody)
            If rows.Controls.Count = 0 Then
                writer.Write("<tr><td colspan=""" & visibleColumns.Count & """>No records to display.</td></tr>")
            End If
            rows.RenderControl(writer)
            writer.RenderEndTag()
            writer.RenderEndTag()

            If pageCount > 1 Then
                writer.AddAttribute(HtmlTextWriterAttribute.Class, "rgPager")
                writer.RenderBeginTag(HtmlTextWriterTag.Div)
                For i As Integer = 0 To pageCount - 1
                    If i = pageIndex Then
                        writer.RenderBeginTag(HtmlTextWriterTag.Span)
                    Else
                        writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, "Page$" & i))
                        writer.RenderBeginTag(HtmlTextWriterTag.A)
                    End If
                    writer.Write(i + 1)
                    writer.RenderEndTag()
                Next
                writer.RenderEndTag()
            End If
            FilterMenu.RenderControl(writer)
        End Sub

    End Class

End Namespace
