' Builds the server-side control tree for a help page that lists queued outgoing emails in a
' sortable, filterable, paged grid, with links to go back, to purge the queue after a browser
' confirmation, and to refresh the grid. The constructor fills the shared resource and dependency
' fields once per process. FrameworkInitialize then points the page at the shared string resource
' and calls __BuildControlTree, which builds the document, head, form, ajax panel, grid and
' buttons through the __Build factory methods in markup order. Each factory creates one control,
' sets its values, stores it in the page member of the same ID where one exists, and reports it to
' optional tracing helpers. Grid cells get their text during data binding, when each template
' column's literal reads its field through Eval and HTML-encodes it.
Imports System.Globalization
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports Telerik.Web.UI

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Partial Public Class help_queuedemails_aspx
    Inherits Global.help_queuedemails
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Set to True after the first constructor run fills the two shared fields below, so later page
    ''' instances skip reading the resource and building the dependency list again.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' String resource read once and shared by every instance. FrameworkInitialize installs it as
    ''' the page's resource pointer, and the render delegate of the head code block copies byte
    ''' ranges out of it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the markup and code-behind paths, built once and passed to
    ''' AddWrappedFileDependencies on every request.
    ''' </summary>
    Private Shared __fileDependencies As Object
    ''' <summary>
    ''' Each of these three fields is filled once, when the class is first used, by looking up a
    ''' method by name on an optional tracing helper type. Any of them may be Nothing, and the
    ''' wrapper methods below check for that before invoking.
    ''' </summary>
    Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")
    Private Shared __PageInspector_BeginRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
    Private Shared __PageInspector_EndRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

    ''' <summary>
    ''' Runs for each request's page instance. It records the page's app-relative path, fills the
    ''' shared resource fields on first use only, and raises the script timeout.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/help/queuedemails.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' Both the markup file and its code-behind are listed, so a change to either one is
            ' tracked as a dependency.
            Dim dependencies As String() = {"~/help/queuedemails.aspx", "~/help/queuedemails.aspx.vb"}
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' Server.ScriptTimeout is measured in seconds, so this lifts the request time limit far
        ' beyond any normal page run. It is set per instance, after the shared setup.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False means page lifecycle handlers are not hooked up by their method names. Any
    ''' Page_Load style handler must be attached explicitly with Handles or AddHandler.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Creates the text that opens the response: two blank lines, the HTML5 doctype and the opening
    ''' html element. It is added as the page's first child, which keeps the doctype at the top of
    ''' the output.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 202, 68, True})
        Return literal
    End Function

    ''' <summary>
    ''' Resolves a public method of the tracing helper type by name. Type.GetType is called with
    ''' throwOnError False, so when the helper assembly is absent it returns Nothing instead of
    ''' throwing, and the method reference stays Nothing. GetMethod likewise gives Nothing for a
    ''' name it does not find.
    ''' </summary>
    Private Shared Function __PageInspector_LoadHelper(helperName As String) As MethodInfo
        Dim helperType As Type = Type.GetType("Microsoft.WebTools.BrowserLink.Runtime.WebForms.TraceHelpers, Microsoft.WebTools.BrowserLink.Tracing, Version=16.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            Return helperType.GetMethod(helperName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Reports a built control and its markup position to the tracing helper. Invoke gets Nothing
    ''' as its target, which fits a Shared method. When the helper could not be loaded the call does
    ''' nothing, so page output does not depend on tracing.
    ''' </summary>
    Private Sub __PageInspector_SetTraceData(parameters As Object())
        If __PageInspector_SetTraceDataMethod IsNot Nothing Then
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Marks the start of a traced render span on the given writer. Like the other wrappers, it is
    ''' a no-op when the helper method is missing.
    ''' </summary>
    Private Sub __PageInspector_BeginRenderTracing(parameters As Object())
        If __PageInspector_BeginRenderTracingMethod IsNot Nothing Then
            __PageInspector_BeginRenderTracingMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Closes the span opened by the matching begin call. The render delegate pairs every begin
    ''' with an end around each write.
    ''' </summary>
    Private Sub __PageInspector_EndRenderTracing(parameters As Object())
        If __PageInspector_EndRenderTracingMethod IsNot Nothing Then
            __PageInspector_EndRenderTracingMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Builds the head link to the main site stylesheet. The href starts with ~ and is resolved
    ''' against the application root when the link renders, so it stays valid however deep the page
    ''' sits.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As HtmlControls.HtmlLink
        Dim link As New HtmlControls.HtmlLink()
        link.Href = "~/App_Themes/stylesheet-8000.css"
        ' HtmlLink has no typed rel or type properties, so both are written as plain attributes
        ' through IAttributeAccessor.
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        Me.__PageInspector_SetTraceData(New Object() {link, Nothing, 297, 81, False})
        Return link
    End Function

    ''' <summary>
    ''' Second stylesheet link, added after the main one so its rules come later in cascade order.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlControls.HtmlLink
        Dim link As New HtmlControls.HtmlLink()
        link.Href = "~/App_Themes/Menu.Metro.css"
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        Me.__PageInspector_SetTraceData(New Object() {link, Nothing, 384, 76, False})
        Return link
    End Function

    ''' <summary>
    ''' Holds the script includes and inline styles that follow the two links. The scripts load in
    ''' the listed order, jQuery first. Their root-relative src paths are written out as they stand
    ''' and are not resolved by ASP.NET the way the ~ paths are.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "<script type=""text/javascript"" src=""/App_JScript/jquery-1.12.4.min.js""></script>" & vbCrLf &
            "<script type=""text/javascript"" src=""/App_JScript/cs_library-8680.min.js""></script>" & vbCrLf &
            "    <style type=""text/css"">" & vbCrLf &
            "        html, body, form {" & vbCrLf &
            "            height: 100%;" & vbCrLf &
            "            margin: 0;" & vbCrLf &
            "            padding: 0;" & vbCrLf &
            "            overflow: auto;" & vbCrLf &
            "        }" & vbCrLf &
            vbCrLf &
            "        h1, h2, h3, p, ul, li {" & vbCrLf &
            "            margin: 0;" & vbCrLf &
            "            padding: 0;" & vbCrLf &
            "            border: 0;" & vbCrLf &
            "            outline: 0;" & vbCrLf &
            "        }" & vbCrLf &
            vbCrLf &
            "        ul {" & vbCrLf &
            "            font-size: 1.1em;" & vbCrLf &
            "            margin-left: 18px;" & vbCrLf &
            "        }" & vbCrLf &
            vbCrLf &
            "        h3 {" & vbCrLf &
            "            font-size: 16px;" & vbCrLf &
            "            font-weight: 500;" & vbCrLf &
            "            color: #353535;" & vbCrLf &
            "            font-family: ""Segoe UI"",Tahoma,arial,sans-serif;" & vbCrLf &
            "        }" & vbCrLf &
            vbCrLf &
            "        .row {" & vbCrLf &
            "            padding: 1.8em 0 .5em;" & vbCrLf &
            "            border-bottom: 1px solid #eee;" & vbCrLf &
            "        }" & vbCrLf &
            vbCrLf &
            vbCrLf &
            "        /* clearfix */" & vbCrLf &
            "        .clearfix:after {" & vbCrLf &
            "            content: ""."";" & vbCrLf &
            "            display: block;" & vbCrLf &
            "            height: 0;" & vbCrLf &
            "            clear: both;" & vbCrLf &
            "            visibility: hidden;" & vbCrLf &
            "        }" & vbCrLf &
            vbCrLf &
            "        * html .clearfix {" & vbCrLf &
            "            height: 1%;" & vbCrLf &
            "        }" & vbCrLf &
            vbCrLf &
            "        *:first-child + html .clearfix {" & vbCrLf &
            "            min-height: 1px;" & vbCrLf &
            "        }" & vbCrLf &
            "    </style>" & vbCrLf &
            vbCrLf &
            "    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 460, 1239, True})
        Return literal
    End Function

    ''' <summary>
    ''' Adds a title element with no text. Any page title therefore has to come from page code,
    ''' through this control or Page.Title.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlControls.HtmlTitle
        Dim title As New HtmlControls.HtmlTitle()
        Me.__PageInspector_SetTraceData(New Object() {title, Nothing, 1699, 15, False})
        Return title
    End Function

    ''' <summary>
    ''' Creates an empty literal in the head and stores it in the page's litHead member, so page
    ''' code can inject head markup by setting its Text before render. The ID must match that
    ''' member's name.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllitHead() As WebControls.Literal
        Dim literal As New WebControls.Literal()
        litHead = literal
        literal.ID = "litHead"
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1716, 43, False})
        Return literal
    End Function

    ''' <summary>
    ''' Builds a code block whose whole output comes from __Render__control8 through the render
    ''' delegate, not from child controls.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As RadCodeBlock
        Dim codeBlock As New RadCodeBlock()
        codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control8))
        Me.__PageInspector_SetTraceData(New Object() {codeBlock, Nothing, 1761, 980, False})
        Return codeBlock
    End Function

    ''' <summary>
    ''' Writes three pieces in order: bytes 0 to 348 of the shared string resource, then the runtime
    ''' URL of the Metro skin sprite embedded in the Telerik assembly, then 440 bytes starting at
    ''' offset 349. The two resource ranges are adjacent (349 + 440 = 789), so the URL lands exactly
    ''' between them. Changing either offset or length would cut the surrounding text in the wrong
    ''' place.
    ''' </summary>
    Private Sub __Render__control8(__w As HtmlTextWriter, parameterContainer As Control)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Passwordstate8/help/queuedemails.aspx", 1798, 349, True})
        Me.WriteUTF8ResourceString(__w, 0, 349, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Passwordstate8/help/queuedemails.aspx", 2147, 131, False})
        ' The URL is computed per request from the page and the RadGrid type, so it follows the
        ' library's resource handler path instead of a fixed file location.
        __w.Write(Telerik.Web.SkinRegistrar.GetWebResourceUrl(Me.Page, GetType(RadGrid), "Telerik.Web.UI.Skins.Metro.Common.radActionsSprite.png"))
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Passwordstate8/help/queuedemails.aspx", 2278, 440, True})
        Me.WriteUTF8ResourceString(__w, 349, 440, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
    End Sub

    ''' <summary>
    ''' Creates the client script used by the purge link. initiatePurge asks the browser to confirm
    ''' and returns the user's answer. displayMessage passes its text to a global
    ''' displayPopupMessage function that this script does not define, so that function must exist
    ''' in the page when displayMessage runs.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "<script type=""text/javascript"">" & vbCrLf &
            vbCrLf &
            "    function initiatePurge() {" & vbCrLf &
            "        var alertMessage = ""Are you sure you want to delete all the Queued Emails?"";" & vbCrLf &
            "        var proceed = confirm(alertMessage);" & vbCrLf &
            "        if (!proceed)" & vbCrLf &
            "            return false;" & vbCrLf &
            "        else" & vbCrLf &
            "            return true;" & vbCrLf &
            "    }" & vbCrLf &
            vbCrLf &
            "    function displayMessage(message) {" & vbCrLf &
            "        displayPopupMessage(message);" & vbCrLf &
            "    }" & vbCrLf &
            "</script>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2799, 397, True})
        Return literal
    End Function

    ''' <summary>
    ''' Wraps the purge script in a code block stored as RadCodeBlock1. The script literal is its
    ''' only child, added through the parser interface the same way markup children are.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
        Dim codeBlock As New RadCodeBlock()
        RadCodeBlock1 = codeBlock
        codeBlock.ID = "RadCodeBlock1"
        Dim script As LiteralControl = __BuildControl__control9()
        Dim parser As IParserAccessor = codeBlock
        parser.AddParsedSubObject(script)
        Me.__PageInspector_SetTraceData(New Object() {codeBlock, Nothing, 2743, 476, False})
        Return codeBlock
    End Function

    ''' <summary>
    ''' Assembles the head in markup order: main stylesheet, menu stylesheet, scripts and styles,
    ''' title, the litHead slot, the rendered code block and the script block. AddParsedSubObject
    ''' appends, so the order of these calls is the order in which the head renders.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlControls.HtmlHead
        Dim head As New HtmlControls.HtmlHead("head")
        Dim styleLink As HtmlControls.HtmlLink = __BuildControl__control4()
        Dim menuLink As HtmlControls.HtmlLink
        Dim styles As LiteralControl
        Dim title As HtmlControls.HtmlTitle
        Dim headLiteral As WebControls.Literal
        Dim renderBlock As RadCodeBlock
        Dim scriptBlock As RadCodeBlock
        Dim parser As IParserAccessor = head
        parser.AddParsedSubObject(styleLink)
        menuLink = __BuildControl__control5()
        parser.AddParsedSubObject(menuLink)
        styles = __BuildControl__control6()
        parser.AddParsedSubObject(styles)
        title = __BuildControl__control7()
        parser.AddParsedSubObject(title)
        headLiteral = __BuildControllitHead()
        parser.AddParsedSubObject(headLiteral)
        renderBlock = __BuildControl__control8()
        parser.AddParsedSubObject(renderBlock)
        scriptBlock = __BuildControlRadCodeBlock1()
        parser.AddParsedSubObject(scriptBlock)
        Me.__PageInspector_SetTraceData(New Object() {head, Nothing, 270, 2958, False})
        Return head
    End Function

    ''' <summary>
    ''' Text between the head and the form. It opens the body element, and the final literal of the
    ''' page closes it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3228, 14, True})
        Return literal
    End Function

    ''' <summary>
    ''' Whitespace-only literals like this one keep the markup's indentation in the output. Removing
    ''' them changes only spacing.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "        ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3274, 10, True})
        Return literal
    End Function

    ''' <summary>
    ''' Builds the script manager that the Telerik ajax controls need. It is added to the form ahead
    ''' of the ajax manager and panel that rely on it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadScriptManager1() As RadScriptManager
        Dim scriptManager As New RadScriptManager()
        RadScriptManager1 = scriptManager
        scriptManager.ID = "RadScriptManager1"
        ' AsyncPostBackTimeout is in seconds, so a partial postback may run for up to an hour
        ' before the client gives up.
        scriptManager.AsyncPostBackTimeout = 3600
        Me.__PageInspector_SetTraceData(New Object() {scriptManager, Nothing, 3284, 119, False})
        Return scriptManager
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3403, 6, True})
        Return literal
    End Function

    ''' <summary>
    ''' Names the control to redraw after an ajax request. The ControlID string must equal the
    ''' grid's ID set in __BuildControlRadGrid1, or the setting points at nothing.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As AjaxUpdatedControl
        Dim updatedControl As New AjaxUpdatedControl()
        updatedControl.ControlID = "RadGrid1"
        Return updatedControl
    End Function

    ''' <summary>
    ''' Fills the updated-controls list of the grid's ajax setting with its one entry.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control15(__ctrl As AjaxUpdatedControlsCollection)
        Dim updatedControl As AjaxUpdatedControl = __BuildControl__control16()
        __ctrl.Add(updatedControl)
    End Sub

    ''' <summary>
    ''' Makes RadGrid1 both the trigger and, through its updated-controls list, the target of one
    ''' ajax setting. Paging, sorting and filtering postbacks from the grid therefore redraw only
    ''' the grid.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As AjaxSetting
        Dim setting As New AjaxSetting()
        setting.AjaxControlID = "RadGrid1"
        __BuildControl__control15(setting.UpdatedControls)
        Return setting
    End Function

    ''' <summary>
    ''' Adds that single setting to the ajax manager's collection.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control13(__ctrl As AjaxSettingsCollection)
        Dim setting As AjaxSetting = __BuildControl__control14()
        __ctrl.Add(setting)
    End Sub

    ''' <summary>
    ''' Builds the page's ajax manager and its settings. The theme skin is applied before the ID and
    ''' the other values, so those explicit values override anything the theme sets.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
        Dim ajaxManager As New RadAjaxManager()
        RadAjaxManager1 = ajaxManager
        ajaxManager.ApplyStyleSheetSkin(Me)
        ajaxManager.ID = "RadAjaxManager1"
        ' Unlike the script manager, this timeout is stored as a string attribute rather than
        ' through a typed property, with the same 3600 value.
        CType(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
        __BuildControl__control13(ajaxManager.AjaxSettings)
        Me.__PageInspector_SetTraceData(New Object() {ajaxManager, Nothing, 3409, 420, False})
        Return ajaxManager
    End Function

    ''' <summary>
    ''' Opens the outer container div. Its closing tag is written by __BuildControl__control64 after
    ''' the ajax panel, so the two literals must change together.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "        <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3829, 80, True})
        Return literal
    End Function

    ''' <summary>
    ''' Opens the inner, padding and title divs inside the ajax panel. The inner and padding divs
    ''' close in __BuildControl__control63, and the title div closes at the start of the help text
    ''' literal.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "                <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: no-content;"">" & vbCrLf &
            "                    <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf &
            vbCrLf &
            "                       <div class=""title"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4019, 224, True})
        Return literal
    End Function

    ''' <summary>
    ''' Icon shown in the title div before the heading text and kept in the page's Image2 member.
    ''' The ~ in its URL resolves against the application root.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlImage2() As WebControls.Image
        Dim image As New WebControls.Image()
        Image2 = image
        image.ApplyStyleSheetSkin(Me)
        image.ID = "Image2"
        image.ImageUrl = "~/images/black-email-templates-16.png"
        image.ImageAlign = WebControls.ImageAlign.Baseline
        Me.__PageInspector_SetTraceData(New Object() {image, Nothing, 4243, 111, False})
        Return image
    End Function

    ''' <summary>
    ''' Completes the title with a non-breaking space and the heading, closes the title div, then
    ''' writes the fixed help text and troubleshooting list above the grid. The text mentions the
    ''' refresh link, which is built later in the same panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As LiteralControl
        Dim literal As New LiteralControl("&nbsp;Queued Emails</div> " & vbCrLf &
            "                                    <div class=""line"" style=""width: 170px;""></div>" & vbCrLf &
            "                                    The purpose of the Queued Email count is to highlight any potential issues with Passwordstate being able to send emails." & vbCrLf &
            "                                    If the count of queued emails becomes excessive, then there may be an issue with the Passwordstate Windows Service being able to send emails. By default, the Passwordstate Windows Service will check/send emails <strong>once every minute</strong>.<br /><br />" & vbCrLf &
            "                " & vbCrLf &
            "                                    You can refresh the Grid below by clicking the appropriate button at the bottom, and if the emails don't clear after one minute, then you can follow these troubleshooting steps:<br /><br />" & vbCrLf &
            vbCrLf &
            "                                    <div class=""title""><strong>Troubleshooting Information</strong></div>" & vbCrLf &
            "                                    <ul>" & vbCrLf &
            "                                        <li>Check the Windows Application Event Log on your web server to see if any errors are being reported from the Passwordstate Windows Service</li>" & vbCrLf &
            "                                        <li>Check your email settings under the section Administration -> Passwordstate Administration -> System Settings. If you have not specified an authenticated mailbox, then your email server must be able to send anonymous SMTP (most email servers disallow this by default)</li>" & vbCrLf &
            "                                        <li>If you make any changes to the email settings under 'System Settings', then you may need to restart the Windows Service to pick up the new settings - otherwise wait 5 minutes for it to detect the changes</li>" & vbCrLf &
            "                                        <li>If you still can't troubleshoot the issue, please contact us via our support page on our web site.</li>" & vbCrLf &
            "                                    </ul>" & vbCrLf &
            vbCrLf &
            "                                    <br /><br />" & vbCrLf &
            vbCrLf &
            "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4354, 2004, True})
        Return literal
    End Function

    ''' <summary>
    ''' First grid column, bound to the EmailDate field and typed as DateTime so that sorting and
    ''' filtering treat it as a date. The header and the cells share a width of 160 pixels, and the
    ''' filter box gets 140.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As GridDateTimeColumn
        Dim column As New GridDateTimeColumn()
        column.DataField = "EmailDate"
        column.HeaderText = "Queue Date"
        column.SortExpression = "EmailDate"
        column.UniqueName = "EmailDate"
        column.DataType = GetType(DateTime)
        column.HeaderStyle.HorizontalAlign = WebControls.HorizontalAlign.Left
        column.ItemStyle.HorizontalAlign = WebControls.HorizontalAlign.Left
        column.ItemStyle.Width = New WebControls.Unit(160.0R, WebControls.UnitType.Pixel)
        column.HeaderStyle.Width = New WebControls.Unit(160.0R, WebControls.UnitType.Pixel)
        column.FilterControlWidth = New WebControls.Unit(140.0R, WebControls.UnitType.Pixel)
        ' Users cannot drag this column to a new position, even though column reordering is
        ' enabled for the grid as a whole.
        column.Reorderable = False
        ' Unlike the text columns, this column's filter does not apply on its own when the value
        ' changes. The user picks a function from the filter menu instead.
        column.AutoPostBackOnFilter = False
        column.CurrentFilterFunction = GridKnownFunction.Contains
        Return column
    End Function

    ''' <summary>
    ''' Creates the single data-bound literal that renders one Category cell. The (1, 1) arguments
    ''' size it for one static string and one bound string, and the handler added here supplies the
    ''' bound text each time the row binds.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(1, 1)
        literal.TemplateControl = Me
        AddHandler literal.DataBinding, AddressOf __DataBind__control25
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7668, 56, False})
        Return literal
    End Function

    ''' <summary>
    ''' Runs once for each grid row during data binding. Eval reads Category from the current row's
    ''' data item, and ToString turns a DBNull into an empty string. HtmlEncode makes stored markup
    ''' show as text, so a value of &lt;b&gt; renders as &amp;lt;b&amp;gt;. Convert.ToString returns
    ''' the already-encoded string unchanged, and the result fills bound slot 0.
    ''' </summary>
    Public Sub __DataBind__control25(sender As Object, e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As GridItem = CType(target.BindingContainer, GridItem)
        target.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("Category").ToString()), CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Template build method for the Category column. It is called for each row's cell container
    ''' and adds a fresh literal, so no two cells share a control.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control24(__ctrl As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control25()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Receives the column's item style and sets nothing on it, so the grid's default cell style
    ''' stays in place.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control26(__ctrl As WebControls.TableItemStyle)
    End Sub

    ''' <summary>
    ''' Text column for Category, with its cells built by __BuildControl__control24. DataField,
    ''' SortExpression and UniqueName all name Category, so sorting, filtering and column lookup use
    ''' the same field. With AutoPostBackOnFilter True, the Contains filter applies once the filter
    ''' box value is committed; typing mail matches any category containing those letters.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As GridTemplateColumn
        Dim column As New GridTemplateColumn()
        column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control24), Nothing)
        column.DataField = "Category"
        column.UniqueName = "Category"
        column.SortExpression = "Category"
        column.HeaderText = "Category"
        column.DataType = GetType(String)
        column.AutoPostBackOnFilter = True
        column.CurrentFilterFunction = GridKnownFunction.Contains
        __BuildControl__control26(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Same pattern as the Category cell, for the ToEmailAddress field.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(1, 1)
        literal.TemplateControl = Me
        AddHandler literal.DataBinding, AddressOf __DataBind__control29
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8243, 62, False})
        Return literal
    End Function

    ''' <summary>
    ''' Binds ToEmailAddress for the current row with HTML encoding, so any angle brackets stored in
    ''' the address show as text instead of being parsed as markup.
    ''' </summary>
    Public Sub __DataBind__control29(sender As Object, e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As GridItem = CType(target.BindingContainer, GridItem)
        target.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("ToEmailAddress").ToString()), CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Adds a new ToEmailAddress literal to each cell container.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control28(__ctrl As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control29()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control30(__ctrl As WebControls.TableItemStyle)
    End Sub

    ''' <summary>
    ''' Column for the recipient address. The header shows the raw field name. Its Contains filter
    ''' matches any part of the address, so a filter of sales lists every queued email whose
    ''' recipient address contains sales.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control27() As GridTemplateColumn
        Dim column As New GridTemplateColumn()
        column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control28), Nothing)
        column.DataField = "ToEmailAddress"
        column.UniqueName = "ToEmailAddress"
        column.SortExpression = "ToEmailAddress"
        column.HeaderText = "ToEmailAddress"
        column.DataType = GetType(String)
        column.AutoPostBackOnFilter = True
        column.CurrentFilterFunction = GridKnownFunction.Contains
        __BuildControl__control30(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Cell literal for the recipient's first name, wired to __DataBind__control33.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(1, 1)
        literal.TemplateControl = Me
        AddHandler literal.DataBinding, AddressOf __DataBind__control33
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8810, 59, False})
        Return literal
    End Function

    ''' <summary>
    ''' Binds ToFirstName for each row, encoded in the same way as the other text cells.
    ''' </summary>
    Public Sub __DataBind__control33(sender As Object, e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As GridItem = CType(target.BindingContainer, GridItem)
        target.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("ToFirstName").ToString()), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control32(__ctrl As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control33()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control34(__ctrl As WebControls.TableItemStyle)
    End Sub

    ''' <summary>
    ''' Recipient first-name column, built like the Category column with its own template method.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As GridTemplateColumn
        Dim column As New GridTemplateColumn()
        column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control32), Nothing)
        column.DataField = "ToFirstName"
        column.UniqueName = "ToFirstName"
        column.SortExpression = "ToFirstName"
        column.HeaderText = "ToFirstName"
        column.DataType = GetType(String)
        column.AutoPostBackOnFilter = True
        column.CurrentFilterFunction = GridKnownFunction.Contains
        __BuildControl__control34(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Cell literal for the PasswordList field.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(1, 1)
        literal.TemplateControl = Me
        AddHandler literal.DataBinding, AddressOf __DataBind__control37
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9379, 60, False})
        Return literal
    End Function

    ''' <summary>
    ''' Binds PasswordList for each row, encoded like the other fields.
    ''' </summary>
    Public Sub __DataBind__control37(sender As Object, e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As GridItem = CType(target.BindingContainer, GridItem)
        target.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("PasswordList").ToString()), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control36(__ctrl As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control37()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control38(__ctrl As WebControls.TableItemStyle)
    End Sub

    ''' <summary>
    ''' PasswordList column. Its DataField, SortExpression and UniqueName match the key used by Eval
    ''' in __DataBind__control37. Renaming the field in the data source means changing these strings
    ''' and that Eval key together, or sorting and filtering will target a field the rows lack.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As GridTemplateColumn
        Dim column As New GridTemplateColumn()
        column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control36), Nothing)
        column.DataField = "PasswordList"
        column.UniqueName = "PasswordList"
        column.SortExpression = "PasswordList"
        column.HeaderText = "PasswordList"
        column.DataType = GetType(String)
        column.AutoPostBackOnFilter = True
        column.CurrentFilterFunction = GridKnownFunction.Contains
        __BuildControl__control38(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Cell literal for the PasswordTitle field.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(1, 1)
        literal.TemplateControl = Me
        AddHandler literal.DataBinding, AddressOf __DataBind__control41
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9953, 61, False})
        Return literal
    End Function

    ''' <summary>
    ''' Binds PasswordTitle for each row, HTML-encoded.
    ''' </summary>
    Public Sub __DataBind__control41(sender As Object, e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As GridItem = CType(target.BindingContainer, GridItem)
        target.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("PasswordTitle").ToString()), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control40(__ctrl As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control41()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control42(__ctrl As WebControls.TableItemStyle)
    End Sub

    ''' <summary>
    ''' PasswordTitle column, built the same way as the columns before it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As GridTemplateColumn
        Dim column As New GridTemplateColumn()
        column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control40), Nothing)
        column.DataField = "PasswordTitle"
        column.UniqueName = "PasswordTitle"
        column.SortExpression = "PasswordTitle"
        column.HeaderText = "PasswordTitle"
        column.DataType = GetType(String)
        column.AutoPostBackOnFilter = True
        column.CurrentFilterFunction = GridKnownFunction.Contains
        __BuildControl__control42(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Cell literal for the sender's first name.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(1, 1)
        literal.TemplateControl = Me
        AddHandler literal.DataBinding, AddressOf __DataBind__control45
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 10528, 61, False})
        Return literal
    End Function

    ''' <summary>
    ''' Binds FromFirstName for each row, HTML-encoded.
    ''' </summary>
    Public Sub __DataBind__control45(sender As Object, e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As GridItem = CType(target.BindingContainer, GridItem)
        target.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("FromFirstName").ToString()), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control44(__ctrl As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control45()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control46(__ctrl As WebControls.TableItemStyle)
    End Sub

    ''' <summary>
    ''' Sender first-name column. It is separate from the surname column that follows, so each sorts
    ''' and filters on its own.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As GridTemplateColumn
        Dim column As New GridTemplateColumn()
        column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control44), Nothing)
        column.DataField = "FromFirstName"
        column.UniqueName = "FromFirstName"
        column.SortExpression = "FromFirstName"
        column.HeaderText = "FromFirstName"
        column.DataType = GetType(String)
        column.AutoPostBackOnFilter = True
        column.CurrentFilterFunction = GridKnownFunction.Contains
        __BuildControl__control46(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Cell literal for the sender's surname.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(1, 1)
        literal.TemplateControl = Me
        AddHandler literal.DataBinding, AddressOf __DataBind__control49
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 11071, 59, False})
        Return literal
    End Function

    ''' <summary>
    ''' Binds FromSurname for each row, HTML-encoded.
    ''' </summary>
    Public Sub __DataBind__control49(sender As Object, e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As GridItem = CType(target.BindingContainer, GridItem)
        target.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("FromSurname").ToString()), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control48(__ctrl As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control49()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control50(__ctrl As WebControls.TableItemStyle)
    End Sub

    ''' <summary>
    ''' Sender surname column and the last column added to the grid.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As GridTemplateColumn
        Dim column As New GridTemplateColumn()
        column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control48), Nothing)
        column.DataField = "FromSurname"
        column.UniqueName = "FromSurname"
        column.SortExpression = "FromSurname"
        column.HeaderText = "FromSurname"
        column.DataType = GetType(String)
        column.AutoPostBackOnFilter = True
        column.CurrentFilterFunction = GridKnownFunction.Contains
        __BuildControl__control50(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Adds the eight columns in display order: date, category, recipient address and first name,
    ''' the list and title fields, then the sender's first name and surname. The Add order is the
    ''' left-to-right order on screen until a user reorders the columns.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control21(__ctrl As GridColumnCollection)
        Dim dateColumn As GridDateTimeColumn = __BuildControl__control22()
        __ctrl.Add(dateColumn)
        Dim categoryColumn As GridTemplateColumn = __BuildControl__control23()
        __ctrl.Add(categoryColumn)
        Dim toEmailColumn As GridTemplateColumn = __BuildControl__control27()
        __ctrl.Add(toEmailColumn)
        Dim toFirstNameColumn As GridTemplateColumn = __BuildControl__control31()
        __ctrl.Add(toFirstNameColumn)
        Dim passwordListColumn As GridTemplateColumn = __BuildControl__control35()
        __ctrl.Add(passwordListColumn)
        Dim passwordTitleColumn As GridTemplateColumn = __BuildControl__control39()
        __ctrl.Add(passwordTitleColumn)
        Dim fromFirstNameColumn As GridTemplateColumn = __BuildControl__control43()
        __ctrl.Add(fromFirstNameColumn)
        Dim fromSurnameColumn As GridTemplateColumn = __BuildControl__control47()
        __ctrl.Add(fromSurnameColumn)
    End Sub

    ''' <summary>
    ''' Configures the master table. Each row is keyed by its Category value, and that key is also
    ''' sent to the client, so client script can read it for each row. The pager shows previous and
    ''' next links plus page numbers.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control20(__ctrl As GridTableView)
        __ctrl.DataKeyNames = New String() {"Category"}
        __ctrl.ClientDataKeyNames = New String() {"Category"}
        __ctrl.PagerStyle.Mode = GridPagerMode.NextPrevAndNumeric
        __BuildControl__control21(__ctrl.Columns)
    End Sub

    ''' <summary>
    ''' Makes grid comparisons ignore case, so a Contains filter of smtp also matches SMTP.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control51(__ctrl As GridGroupingSettings)
        __ctrl.CaseSensitive = False
    End Sub

    ''' <summary>
    ''' Clicking a row does not select it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control53(__ctrl As GridSelecting)
        __ctrl.AllowRowSelect = False
    End Sub

    ''' <summary>
    ''' Lets users drag column widths and auto-fit a column, but not resize rows. With
    ''' ResizeGridOnColumnResize False the grid keeps its total width. Cell content is not clipped,
    ''' and with real-time resize off the new width is applied when the drag ends.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control54(__ctrl As GridResizing)
        __ctrl.AllowResizeToFit = True
        __ctrl.AllowColumnResize = True
        __ctrl.AllowRowResize = False
        __ctrl.ResizeGridOnColumnResize = False
        __ctrl.ClipCellContentOnResize = False
        __ctrl.EnableRealTimeResize = False
    End Sub

    ''' <summary>
    ''' Lets users drag columns into a new order. Because ReorderColumnsOnClient is False, the
    ''' reorder is applied on the server, moving columns rather than swapping them. The row under
    ''' the pointer is highlighted.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control52(__ctrl As GridClientSettings)
        __ctrl.AllowColumnsReorder = True
        __ctrl.ReorderColumnsOnClient = False
        __ctrl.ColumnsReorderMethod = GridClientSettings.GridColumnsReorderMethod.Reorder
        __ctrl.EnableRowHoverStyle = True
        __BuildControl__control53(__ctrl.Selecting)
        __BuildControl__control54(__ctrl.Resizing)
    End Sub

    ''' <summary>
    ''' Filter menus close with OutQuint easing over 200 milliseconds.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control56(__ctrl As AnimationSettings)
        __ctrl.Type = AnimationType.OutQuint
        __ctrl.Duration = 200
    End Sub

    ''' <summary>
    ''' Gives the filter dropdown menu the same Metro skin as the grid, setting it through the
    ''' menu's base types.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control55(__ctrl As GridFilterMenu)
        CType(__ctrl, RadDataBoundControl).Skin = "Metro"
        CType(__ctrl, RadDataBoundControl).EnableTheming = True
        __BuildControl__control56(CType(__ctrl, RadMenu).CollapseAnimation)
    End Sub

    ''' <summary>
    ''' Builds the queued-email grid and stores it in RadGrid1. The theme skin is applied first and
    ''' the explicit values after it, so the values set here win. Columns are declared rather than
    ''' generated, and ten rows show per page. The pager stays visible even when everything fits, so
    ''' with 7 queued emails one page shows and the pager still renders.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadGrid1() As RadGrid
        Dim grid As New RadGrid()
        RadGrid1 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "RadGrid1"
        grid.AllowPaging = True
        grid.AllowSorting = True
        grid.ShowStatusBar = True
        grid.Skin = "Metro"
        grid.AutoGenerateColumns = False
        ' Column resizing is also turned on through ClientSettings.Resizing. This line only adds
        ' it as an attribute string on the grid.
        CType(grid, IAttributeAccessor).SetAttribute("AllowColumnResize", "True")
        grid.PagerStyle.AlwaysVisible = True
        grid.PageSize = 10
        grid.EnableLinqExpressions = False
        grid.AllowFilteringByColumn = True
        ' A width of 100 percent fills the ajax panel, which is also set to full width.
        grid.Width = New WebControls.Unit(100.0R, WebControls.UnitType.Percentage)
        __BuildControl__control20(grid.MasterTableView)
        __BuildControl__control51(grid.GroupingSettings)
        __BuildControl__control52(grid.ClientSettings)
        __BuildControl__control55(grid.FilterMenu)
        Me.__PageInspector_SetTraceData(New Object() {grid, Nothing, 6358, 6005, False})
        Return grid
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf & "                                    <br />" & vbCrLf & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12363, 84, True})
        Return literal
    End Function

    ''' <summary>
    ''' Caption text for the return link.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control58() As LiteralControl
        Dim literal As New LiteralControl("Return Previous Screen")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12539, 22, True})
        Return literal
    End Function

    ''' <summary>
    ''' Link labelled for returning to the previous screen. CausesValidation False lets it post back
    ''' even when validators on the page fail. Any action it takes depends on a handler attached
    ''' through the ReturnButton member.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlReturnButton() As WebControls.LinkButton
        Dim button As New WebControls.LinkButton()
        ReturnButton = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "ReturnButton"
        button.CssClass = "stLink"
        button.CausesValidation = False
        Dim caption As LiteralControl = __BuildControl__control58()
        Dim parser As IParserAccessor = button
        parser.AddParsedSubObject(caption)
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 12447, 131, False})
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As LiteralControl
        Dim literal As New LiteralControl("&nbsp;|&nbsp;" & vbCrLf & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12578, 51, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control60() As LiteralControl
        Dim literal As New LiteralControl("Purge Queued Emails")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12767, 19, True})
        Return literal
    End Function

    ''' <summary>
    ''' Purge link. OnClientClick runs before the postback and returns the result of initiatePurge,
    ''' so choosing Cancel in the confirm dialog returns false and stops the postback. The server
    ''' sees the click only after the user agrees.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlPurgeButton() As WebControls.LinkButton
        Dim button As New WebControls.LinkButton()
        PurgeButton = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "PurgeButton"
        button.CssClass = "stLink"
        ' Page validation is skipped for the purge postback, so the confirm dialog is the only
        ' check before the request is sent.
        button.CausesValidation = False
        button.OnClientClick = "return initiatePurge(this.id);"
        Dim caption As LiteralControl = __BuildControl__control60()
        Dim parser As IParserAccessor = button
        parser.AddParsedSubObject(caption)
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 12629, 174, False})
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As LiteralControl
        Dim literal As New LiteralControl("&nbsp;|&nbsp;" & vbCrLf & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12803, 51, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As LiteralControl
        Dim literal As New LiteralControl("Refresh Grid")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12951, 12, True})
        Return literal
    End Function

    ''' <summary>
    ''' Refresh link: a plain postback with validation off. Because it sits inside MainPanel, its
    ''' postback is sent as an ajax request and only the panel is redrawn.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRefreshGridButton() As WebControls.LinkButton
        Dim button As New WebControls.LinkButton()
        RefreshGridButton = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "RefreshGridButton"
        button.CssClass = "stLink"
        button.CausesValidation = False
        Dim caption As LiteralControl = __BuildControl__control62()
        Dim parser As IParserAccessor = button
        parser.AddParsedSubObject(caption)
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 12854, 126, False})
        Return button
    End Function

    ''' <summary>
    ''' Adds three line breaks, then closes the padding and inner containers opened in
    ''' __BuildControl__control18.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control63() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "                                    " & vbCrLf &
            "                                <br /><br /><br />" & vbCrLf &
            "                        </div>" & vbCrLf &
            "                    </div>" & vbCrLf &
            "            ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12980, 164, True})
        Return literal
    End Function

    ''' <summary>
    ''' Builds the ajax panel that holds everything visible: header divs, icon, help text, grid, and
    ''' the three links separated by bar literals. Postbacks from controls inside it are sent as
    ''' ajax requests and only the panel is redrawn. Children render in the order they are added
    ''' here.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlMainPanel() As RadAjaxPanel
        Dim panel As New RadAjaxPanel()
        MainPanel = panel
        panel.ApplyStyleSheetSkin(Me)
        panel.ID = "MainPanel"
        Dim header As LiteralControl
        Dim refreshButton As WebControls.LinkButton
        Dim footer As LiteralControl
        Dim titleImage As WebControls.Image
        Dim helpText As LiteralControl
        Dim grid As RadGrid
        Dim spacer As LiteralControl
        Dim returnLink As WebControls.LinkButton
        Dim separator1 As LiteralControl
        Dim purgeLink As WebControls.LinkButton
        Dim separator2 As LiteralControl
        Dim parser As IParserAccessor
        panel.Width = New WebControls.Unit(100.0R, WebControls.UnitType.Percentage)
        panel.CssClass = "mainPanel"
        ' The overflow rule is set as a raw Style attribute string rather than through the
        ' control's Style property.
        CType(panel, IAttributeAccessor).SetAttribute("Style", "overflow: auto;")
        header = __BuildControl__control18()
        parser = panel
        parser.AddParsedSubObject(header)
        titleImage = __BuildControlImage2()
        parser.AddParsedSubObject(titleImage)
        helpText = __BuildControl__control19()
        parser.AddParsedSubObject(helpText)
        grid = __BuildControlRadGrid1()
        parser.AddParsedSubObject(grid)
        spacer = __BuildControl__control57()
        parser.AddParsedSubObject(spacer)
        returnLink = __BuildControlReturnButton()
        parser.AddParsedSubObject(returnLink)
        separator1 = __BuildControl__control59()
        parser.AddParsedSubObject(separator1)
        purgeLink = __BuildControlPurgeButton()
        parser.AddParsedSubObject(purgeLink)
        separator2 = __BuildControl__control61()
        parser.AddParsedSubObject(separator2)
        refreshButton = __BuildControlRefreshGridButton()
        parser.AddParsedSubObject(refreshButton)
        footer = __BuildControl__control63()
        parser.AddParsedSubObject(footer)
        Me.__PageInspector_SetTraceData(New Object() {panel, Nothing, 3909, 9258, False})
        Return panel
    End Function

    ''' <summary>
    ''' Closes the outer container div opened before the panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 13167, 22, True})
        Return literal
    End Function

    ''' <summary>
    ''' Builds the server form and stores it in form1. Inside it come the script manager, the ajax
    ''' manager, the outer container and the main panel, in that order. Every postback on this page
    ''' goes through this one form.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlControls.HtmlForm
        Dim form As New HtmlControls.HtmlForm()
        form1 = form
        form.ID = "form1"
        Dim leading As LiteralControl = __BuildControl__control11()
        Dim scriptManager As RadScriptManager
        Dim spacer As LiteralControl
        Dim ajaxManager As RadAjaxManager
        Dim outerContainer As LiteralControl
        Dim panel As RadAjaxPanel
        Dim trailing As LiteralControl
        Dim parser As IParserAccessor = form
        parser.AddParsedSubObject(leading)
        scriptManager = __BuildControlRadScriptManager1()
        parser.AddParsedSubObject(scriptManager)
        spacer = __BuildControl__control12()
        parser.AddParsedSubObject(spacer)
        ajaxManager = __BuildControlRadAjaxManager1()
        parser.AddParsedSubObject(ajaxManager)
        outerContainer = __BuildControl__control17()
        parser.AddParsedSubObject(outerContainer)
        panel = __BuildControlMainPanel()
        parser.AddParsedSubObject(panel)
        trailing = __BuildControl__control64()
        parser.AddParsedSubObject(trailing)
        Me.__PageInspector_SetTraceData(New Object() {form, Nothing, 3242, 9954, False})
        Return form
    End Function

    ''' <summary>
    ''' Closes body and html. It is the last child of the page, so anything added after it would
    ''' render outside the document.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 13196, 18, True})
        Return literal
    End Function

    ''' <summary>
    ''' Builds the whole page under the given instance. View state is encrypted on every request.
    ''' InitializeCulture runs before any child control is made, so its culture applies to
    ''' everything built and bound afterwards, including the CurrentCulture used when grid cells are
    ''' converted.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(__ctrl As help_queuedemails_aspx)
        __ctrl.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
        InitializeCulture()
        Dim docType As LiteralControl = __BuildControl__control2()
        Dim head As HtmlControls.HtmlHead
        Dim body As LiteralControl
        Dim form As HtmlControls.HtmlForm
        Dim closing As LiteralControl
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(docType)
        head = __BuildControl__control3()
        parser.AddParsedSubObject(head)
        body = __BuildControl__control10()
        parser.AddParsedSubObject(body)
        form = __BuildControlform1()
        parser.AddParsedSubObject(form)
        closing = __BuildControl__control65()
        parser.AddParsedSubObject(closing)
    End Sub

    ''' <summary>
    ''' Sets up the page before its lifecycle starts. The string resource pointer is set before the
    ''' tree is built, because the head code block renders from it. File dependencies are registered
    ''' after the tree. ValidateInput turns on request validation, so form, query string and cookie
    ''' values are checked when they are first read.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        AddWrappedFileDependencies(__fileDependencies)
        Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a constant identifying this page type; it is not computed at run time.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1251950065
    End Function

    ''' <summary>
    ''' Passes the request straight to the base page handler, which runs the full page lifecycle,
    ''' including FrameworkInitialize and rendering.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
