' Defines the shared client-server contract for writing styles: route paths, length and count
' limits, JSON field names, and the data shapes exchanged. WritingStyleList carries
' WritingStyleItem values with a total and limit. WritingStylePreference pairs an optional default
' style id with the effective style. WritingStyleApiException reports a failed call with its
' status code and server detail.
Imports System.Globalization

''' <summary>
''' Writing style API contract shared between Copilot (client) and the
''' server endpoints under /copilot/writing-styles.
''' </summary>
Public NotInheritable Class WritingStyleContract
    Public Const WritingStylesPath As String = "/copilot/writing-styles"
    Public Const PreferencePath As String = "/copilot/writing-styles/preference"

    Public Const DefaultMaxStylesPerUser As Integer = 10
    Public Const MaxStyleTextLength As Integer = 4000
    Public Const MaxStyleTextLengthAccepted As Integer = 20000
    Public Const MaxStyleNameLength As Integer = 120

    Public Const FieldName As String = "name"
    Public Const FieldDescription As String = "description"
    Public Const FieldInstructions As String = "instructions"
    Public Const FieldIsPreset As String = "is_preset"

    Public Const FieldItems As String = "items"
    Public Const FieldTotal As String = "total"
    Public Const FieldLimit As String = "limit"

    Public Const FieldEnabled As String = "enabled"
    Public Const FieldDefaultStyleId As String = "default_style_id"
    Public Const FieldEffectiveStyle As String = "effective_style"

    Public Const FieldErrorDetail As String = "detail"

    ''' <summary>
    ''' The private constructor prevents instances, since the class holds only constants and one
    ''' shared helper.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The invariant culture keeps the digits and minus sign independent of the current culture; id
    ''' 7 gives "/copilot/writing-styles/7".
    ''' </summary>
    Public Shared Function WritingStylePath(ByVal id As Integer) As String
        Return $"{WritingStylesPath}/{id.ToString(CultureInfo.InvariantCulture)}"
    End Function
End Class

Public Class WritingStyleItem
    Public Property Id As Integer
    Public Property Name As String = ""
    Public Property Description As String = ""
    Public Property Text As String = ""
    Public Property IsPreset As Boolean = False

    Public Property IsDefault As Boolean = False

    Public ReadOnly Property IsEditable As Boolean
        Get
            ' A style is editable only if it is not a preset and its id is positive, so an item
            ' with Id 0 reports False.
            Return Not IsPreset AndAlso Id > 0
        End Get
    End Property
End Class

Public Class WritingStyleList
    Public Property Items As New List(Of WritingStyleItem)
    Public Property Total As Integer
    Public Property Limit As Integer
End Class

Public Class WritingStylePreference
    Public Property Enabled As Boolean = True
    ''' <summary>
    ''' This is nullable, so "no default style" stays distinct from an id of 0.
    ''' </summary>
    Public Property DefaultStyleId As Integer?
    Public Property EffectiveStyle As WritingStyleItem
End Class

''' <summary>Raised when a writing style server call fails.</summary>
Public Class WritingStyleApiException
    Inherits Exception

    Public ReadOnly Property StatusCode As Integer
    Public ReadOnly Property Detail As String

    Public Sub New(ByVal message As String, ByVal statusCode As Integer, ByVal detail As String)
        ' The message is the server detail when it has non-whitespace text, otherwise the caller's
        ' message. Detail stores "" rather than Nothing.
        MyBase.New(If(String.IsNullOrWhiteSpace(detail), message, detail))
        Me.StatusCode = statusCode
        Me.Detail = If(detail, "")
    End Sub
End Class
