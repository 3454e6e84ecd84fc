' Lets administrators view, purge and refresh the queue of outgoing emails in a Telerik grid, and
' go back to the admin home page. The grid loads its rows from Email.QueryAllQueuedEmails whenever
' it needs data. Its filter expression is kept in the session key GridFilter_QueuedEmail.
' LoadGridFilterState restores that filter on the first load. Each DataBound writes the saved
' values back into the filter text boxes and then saves the filter in force again.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI
Imports System.Text.RegularExpressions
Imports Passwordstate

Partial Public Class help_queuedemails
    Inherits System.Web.UI.Page

    Protected WithEvents litHead As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents RadCodeBlock1 As Global.Telerik.Web.UI.RadCodeBlock
    Protected WithEvents RadScriptManager1 As Global.Telerik.Web.UI.RadScriptManager
    Protected WithEvents RadAjaxManager1 As Global.Telerik.Web.UI.RadAjaxManager
    Protected WithEvents Image2 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents RadGrid1 As Global.Telerik.Web.UI.RadGrid
    Protected WithEvents ReturnButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents PurgeButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents RefreshGridButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents MainPanel As Global.Telerik.Web.UI.RadAjaxPanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Only the first request runs these checks. Non-administrators are redirected to the 404 page,
    ''' and on a passive node the purge link is turned off.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        If Page.IsPostBack = False Then
            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = Environment.NewLine + Common.ReturnCSSStyling()

            If Session("UserIsAdministrator") <> "True" Then
                Response.Redirect("/error/404.aspx")
            End If

            If Session("PassiveNode") = True Then
                PurgeButton.Enabled = False
                ' Blanking OnClientClick also drops the link's client-side click script, so
                ' nothing runs in the browser either.
                PurgeButton.OnClientClick = vbNullString
                PurgeButton.CssClass = "stLink_Disabled"
            End If

            ' The filter expression is set before the grid first binds, so the first data load is
            ' already filtered.
            LoadGridFilterState()
        End If

    End Sub

    ''' <summary>
    ''' If the query throws, DataSource is left unset. The message and stack trace go into the
    ''' session and the debug log.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(source As Object, e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource

        Try
            RadGrid1.DataSource = Email.QueryAllQueuedEmails()
        Catch ex As Exception
            System.Web.HttpContext.Current.Session("ErrorCode") = ex.Message.ToString()
            System.Web.HttpContext.Current.Session("stacktrace") = ex.StackTrace.ToString()

            Common.AddDebugInfoData("General Error", "Error Code = " + ex.Message.ToString + ", StackTrace = " + ex.StackTrace.ToString, "Error")
        End Try

    End Sub

    Private Sub RadGrid1_Init(sender As Object, e As EventArgs) Handles RadGrid1.Init

        ' Workaround - loop through the items in the filter menu and remove all the ones we don't want.
        Dim menu As GridFilterMenu = RadGrid1.FilterMenu
        ' j advances only when an item is kept, because RemoveAt shifts the next item down into
        ' index j.
        Dim j As Integer = 0
        While j < menu.Items.Count
            If (menu.Items(j).Text = "NoFilter" Or _
                menu.Items(j).Text = "Contains" Or _
                menu.Items(j).Text = "DoesNotContain" Or _
                menu.Items(j).Text = "StartsWith" Or _
                menu.Items(j).Text = "EndsWith" Or _
                menu.Items(j).Text = "EqualTo" Or _
                menu.Items(j).Text = "NotEqualTo" Or _
                menu.Items(j).Text = "GreaterThan" Or _
                menu.Items(j).Text = "LessThan" Or _
                menu.Items(j).Text = "GreaterThanOrEqualTo" Or _
                menu.Items(j).Text = "LessThanOrEqualTo") Then
                j = j + 1
            Else
                menu.Items.RemoveAt(j)
            End If
        End While

    End Sub

    Protected Sub RadGrid1_DataBound(sender As Object, e As EventArgs) Handles RadGrid1.DataBound
        ' A non-empty saved filter is copied into the boxes first. The filter now in force is then
        ' saved, so the key always matches the last bind.
        If Session("GridFilter_QueuedEmail") <> "" Then
            PopulateFilterBoxes()
        End If
        SaveGridFilterState()
    End Sub

    Private Sub SaveGridFilterState()
        Session("GridFilter_QueuedEmail") = RadGrid1.MasterTableView.FilterExpression
    End Sub

    Private Sub LoadGridFilterState()
        If Session("GridFilter_QueuedEmail") <> "" Then
            RadGrid1.MasterTableView.FilterExpression = Session("GridFilter_QueuedEmail")
        End If
    End Sub

    ''' <summary>
    ''' Splits the saved filter on " AND " and reads each part with the regex. For example,
    ''' "[Subject] LIKE '%invoice%'" gives name Subject and value invoice. The value goes into the
    ''' TextBox of the template column whose DataField equals that name.
    ''' </summary>
    Private Sub PopulateFilterBoxes()

        Dim tableView As GridTableView = RadGrid1.MasterTableView
        ' Takes the first filtering item, which holds one filter cell per column.
        Dim filterItem As GridFilteringItem = TryCast(tableView.GetItems(GridItemType.FilteringItem)(0), GridFilteringItem)

        Dim filterString As String = Session("GridFilter_QueuedEmail")
        Dim filters As String() = filterString.Split(New String() {" AND "}, StringSplitOptions.RemoveEmptyEntries)

        For Each filter As String In filters
            ' A part with no quoted %...% value does not match, so both groups come back empty.
            Dim fieldInfo As Match = System.Text.RegularExpressions.Regex.Match(filter, "\[(.+)\] .* \'\%(.+)\%'")
            Dim fieldName As String = fieldInfo.Groups(1).Value
            Dim fieldValue As String = fieldInfo.Groups(2).Value

            Dim templateColumn As GridTemplateColumn = Nothing
            For Each column As GridColumn In RadGrid1.Columns
                If Not TypeOf column Is GridTemplateColumn Then
                    Continue For
                End If
                Dim candidate As GridTemplateColumn = DirectCast(column, GridTemplateColumn)
                If fieldName.Equals(candidate.DataField) Then
                    templateColumn = candidate
                    Exit For
                End If
            Next

            ' Parts with no matching template column are skipped.
            If templateColumn Is Nothing Then
                Continue For
            End If

            Dim cell As TableCell = filterItem(templateColumn.UniqueName)
            ' Treats the first control in the filter cell as the TextBox.
            Dim textBox As TextBox = DirectCast(cell.Controls(0), TextBox)
            textBox.Text = fieldValue
        Next

        ' Clearing the key makes the filter boxes fill once per saved filter; RadGrid1_DataBound
        ' then saves the filter in force again.
        Session("GridFilter_QueuedEmail") = ""
    End Sub

    Protected Sub PurgeButton_Click(sender As Object, e As System.EventArgs) Handles PurgeButton.Click

        ' The purge runs before Rebind, so NeedDataSource reloads the queue after it has been
        ' emptied.
        Email.PurgeQueuedEmails()

        RadGrid1.Rebind()


        Dim sb As New System.Text.StringBuilder()
        sb.Append("displayMessage('Queued emails have been purged.');")

        ' The purge and refresh handlers register their scripts under the same "displayMessage"
        ' key.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "displayMessage", sb.ToString(), True)

    End Sub

    Protected Sub RefreshGridButton_Click(sender As Object, e As System.EventArgs) Handles RefreshGridButton.Click

        ' Rebind makes the grid raise NeedDataSource and query the queue again.
        RadGrid1.Rebind()

        Dim sb As New System.Text.StringBuilder()
        sb.Append("displayMessage('Grid has been refreshed.');")

        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "displayMessage", sb.ToString(), True)

    End Sub

    Protected Sub ReturnButton_Click(sender As Object, e As EventArgs) Handles ReturnButton.Click
        Response.Redirect("/admin/default.aspx")
    End Sub

End Class
