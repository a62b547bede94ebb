Imports Newtonsoft.Json

''' <summary>
''' The general-chat runtime the backend resolves for a model (and a session's partition).
''' </summary>
Public Class GeneralChatRuntimeConfigDto
    <JsonProperty("flow_id")>
    Public Property FlowId As String

    <JsonProperty("model_name")>
    Public Property ModelName As String

    <JsonProperty("partition_id")>
    Public Property PartitionId As String

    <JsonProperty("runtime_type")>
    Public Property RuntimeType As String
End Class
