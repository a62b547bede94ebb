' Holds a chat flow's backend fields under snake_case JSON keys, and derives two values that are
' kept out of serialization: whether the runtime is langchain, and the flow id as a number.
Imports Newtonsoft.Json

''' <summary>
''' General chat flow as returned by the backend. Keys stay in
''' snake_case to round-trip cleanly.
''' </summary>
Public Class GeneralChatFlowDto

    ''' <summary>Reserved flow id.</summary>
    Public Const FlutterSessionFlowId As Integer = 0

    <JsonProperty("flow_id")>
    Public Property FlowId As String

    <JsonProperty("name")>
    Public Property Name As String

    <JsonProperty("description")>
    Public Property Description As String

    <JsonProperty("template_flow_id")>
    Public Property TemplateFlowId As Integer?

    <JsonProperty("template_flow_name")>
    Public Property TemplateFlowName As String

    <JsonProperty("template_flow_uuid")>
    Public Property TemplateFlowUuid As String

    <JsonProperty("default_model")>
    Public Property DefaultModel As String

    <JsonProperty("model_api_base")>
    Public Property ModelApiBase As String

    <JsonProperty("model_access_group")>
    Public Property ModelAccessGroup As String

    <JsonProperty("runtime_type")>
    Public Property RuntimeType As String

    <JsonIgnore>
    Public ReadOnly Property IsLangchainRuntime As Boolean
        Get
            ' Case is ignored, so "LangChain" counts, while a null RuntimeType yields False.
            Return String.Equals(RuntimeType, "langchain", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    <JsonIgnore>
    Public ReadOnly Property NumericFlowId As Integer
        Get
            Dim n As Integer
            ' TryParse fails on null, blank or non-numeric FlowId, so "abc" gives -1 instead of
            ' throwing, while "42" gives 42.
            If Integer.TryParse(FlowId, n) Then Return n
            Return -1
        End Get
    End Property

End Class
