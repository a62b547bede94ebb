''' <summary>
''' Maps the host's descriptor to its settings service and lists the keys kept in the local
''' preference file of each service.
''' </summary>
Public Module OfficeSettingsCatalog
    Private ReadOnly LocalKeys As String() = {"DictationCadence"}

    Public Function ServiceFromRDV(rdv As String) As String
        Dim value = If(rdv, "").ToLowerInvariant()
        For Each service In {OfficeServices.Word, OfficeServices.Excel, OfficeServices.Outlook}
            If value.Contains(service) Then Return service
        Next
        Return ""
    End Function

    Public Function LocalPreferenceKeys(service As String) As List(Of String)
        If String.IsNullOrEmpty(ServiceFromRDV(service)) Then Return New List(Of String)
        Return New List(Of String)(LocalKeys)
    End Function
End Module
