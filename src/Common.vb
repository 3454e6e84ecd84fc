Namespace Passwordstate
    Public Class Common

        ''' <summary>
        ''' Sends a request with no signed-in user to the sign-in page, which returns to returnPath.
        ''' </summary>
        Public Shared Sub QuerySessionStatus(returnPath As String)
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserID") & "" = "" Then
                context.Response.Redirect(ConfigurationManager.AppSettings("SignInUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(returnPath))
            End If
        End Sub

        ''' <summary>
        ''' The styles of the classes the pages' markup and code use.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">" & Environment.NewLine &
                "    body { font-family: ""Segoe UI"", Tahoma, arial, sans-serif; font-size: 13px; color: #353535; }" & Environment.NewLine &
                "    .outerPageContainer, .innerPageContainer { width: 100%; }" & Environment.NewLine &
                "    .paddingContainer { padding: 20px; }" & Environment.NewLine &
                "    .mainPanel { box-sizing: border-box; }" & Environment.NewLine &
                "    .title { font-size: 16px; padding-bottom: 4px; }" & Environment.NewLine &
                "    .line { border-bottom: 2px solid #25a0da; margin-bottom: 12px; }" & Environment.NewLine &
                "    .stLink { color: #25a0da; text-decoration: none; cursor: pointer; }" & Environment.NewLine &
                "    .stLink_Disabled { color: #a0a0a0; text-decoration: none; cursor: default; }" & Environment.NewLine &
                "</style>"
        End Function

        ''' <summary>
        ''' Appends a dated entry to the debug log, App_Data/DebugInfo.log, a file so that it records
        ''' even when the database is what failed.
        ''' </summary>
        Public Shared Sub AddDebugInfoData(title As String, details As String, type As String)
            Dim folder As String = HttpContext.Current.Server.MapPath("~/App_Data")
            IO.Directory.CreateDirectory(folder)
            IO.File.AppendAllText(IO.Path.Combine(folder, "DebugInfo.log"),
                String.Format("{0:yyyy-MM-dd HH:mm:ss} [{1}] {2}: {3}{4}", DateTime.Now, type, title, details, Environment.NewLine))
        End Sub

    End Class
End Namespace
