''' <summary>
''' Holds one app's settings and tool list, copies them, and writes them as JSON binding objects in
''' a wide and a narrow shape. Both shapes draw on the same fields, but neither writes Tools or
''' ToolsLoaded, so only AllowedTools decides which tool names are sent.
''' </summary>
Public Class CopilotMcpApp
    Public Property Id As Integer
    Public Property Name As String
    Public Property Slug As String
    Public Property PublicUrl As String
    Public Property HasLogo As Boolean
    Public Property LogoUrl As String
    Public Property IsEnabled As Boolean
    Public Property AllowedTools As New List(Of String)
    Public Property Tools As New List(Of CopilotMcpTool)
    Public Property ToolsLoaded As Boolean

    ''' <summary>
    ''' A null list on the source comes out empty, and each tool is copied through its own Clone, so
    ''' edits to the copy's lists or tools leave the source unchanged.
    ''' </summary>
    Public Function Clone() As CopilotMcpApp
        Return New CopilotMcpApp With {
            .Id = Me.Id,
            .Name = Me.Name,
            .Slug = Me.Slug,
            .PublicUrl = Me.PublicUrl,
            .HasLogo = Me.HasLogo,
            .LogoUrl = Me.LogoUrl,
            .IsEnabled = Me.IsEnabled,
            .AllowedTools = New List(Of String)(If(Me.AllowedTools, New List(Of String))),
            .Tools = If(Me.Tools, New List(Of CopilotMcpTool)).Select(Function(t) t.Clone()).ToList(),
            .ToolsLoaded = Me.ToolsLoaded
        }
    End Function

    ''' <summary>
    ''' A blank LogoUrl is written as JSON null, while a missing Name or PublicUrl becomes an empty
    ''' string. Tool names are deduplicated with ordinal, case-sensitive comparison, so "Search" and
    ''' "search" both stay.
    ''' </summary>
    Public Function ToFlowBindingObject() As Newtonsoft.Json.Linq.JObject
        Return New Newtonsoft.Json.Linq.JObject From {
            {"app_id", Me.Id},
            {"app_name", If(Me.Name, "")},
            {"app_public_url", If(Me.PublicUrl, "")},
            {"has_logo", Me.HasLogo},
            {"logo_url", If(String.IsNullOrWhiteSpace(Me.LogoUrl), Newtonsoft.Json.Linq.JValue.CreateNull(), New Newtonsoft.Json.Linq.JValue(Me.LogoUrl))},
            {"is_enabled", Me.IsEnabled},
            {"allowed_tools", New Newtonsoft.Json.Linq.JArray(CObj(If(Me.AllowedTools, New List(Of String)).Distinct(StringComparer.Ordinal)))}
        }
    End Function

    Public Function ToRequestBindingObject() As Newtonsoft.Json.Linq.JObject
        Return New Newtonsoft.Json.Linq.JObject From {
            {"app_id", Me.Id},
            {"is_enabled", Me.IsEnabled},
            {"allowed_tools", New Newtonsoft.Json.Linq.JArray(CObj(If(Me.AllowedTools, New List(Of String)).Distinct(StringComparer.Ordinal)))}
        }
    End Function
End Class

Public Class CopilotMcpTool
    Public Property Name As String
    Public Property IsEnabledUser As Boolean

    Public Function Clone() As CopilotMcpTool
        Return New CopilotMcpTool With {
            .Name = Me.Name,
            .IsEnabledUser = Me.IsEnabledUser
        }
    End Function
End Class
