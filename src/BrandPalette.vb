''' <summary>
''' Event data that carries the name of a read-aloud voice to handlers.
''' </summary>
Public Class ReadAloudVoiceEventArgs
    Inherits EventArgs

    Private _Voice As String

    Public Sub New(voice As String)
        ' A null voice is stored as an empty string, so Voice never returns Nothing and
        ' handlers can test or compare it without a null check.
        _Voice = If(voice, "")
    End Sub

    Public ReadOnly Property Voice As String
        Get
            Return _Voice
        End Get
    End Property
End Class

''' <summary>
''' The application's product palette, translated from the design language.
''' 
''' Leaf module: it depends on nothing, so every client can consume the
''' same colors from one place.
''' 
''' Each constant is namespaced by purpose:
'''   Brand*   — application brand/product design-language tokens
''' </summary>
Public Module BrandPalette
    ' PRIMARY — the single brand yellow (DESIGN primary).
    Public ReadOnly BrandPrimary As Color = Color.FromArgb(&HFFFFC72C)
    Public ReadOnly BrandPrimaryHover As Color = Color.FromArgb(&HFFFF8C00)
    Public ReadOnly BrandPrimaryPressed As Color = Color.FromArgb(&HFFFF2300)
    Public ReadOnly BrandPrimarySubtle As Color = Color.FromArgb(&HFFFFFDF5)

    ' SURFACE
    Public ReadOnly BrandSurface As Color = Color.White
    ''' <summary>
    ''' This holds the same value as BrandPrimarySubtle but is a separate token, so the hover
    ''' tint for surfaces can change without touching the primary ramp.
    ''' </summary>
    Public ReadOnly BrandSurfaceHover As Color = Color.FromArgb(&HFFFFFDF5)
    Public ReadOnly BrandSurfaceMuted As Color = Color.FromArgb(&HFFF6F6F6)
    Public ReadOnly BrandBorderSubtle As Color = Color.FromArgb(&HFFD4D4D4)
    Public ReadOnly BrandBorder As Color = Color.FromArgb(&HFFA3A3A3)

    ' TEXT
    Public ReadOnly BrandText As Color = Color.FromArgb(&HFF333333)
    Public ReadOnly BrandTextMuted As Color = Color.FromArgb(&HFF858585)
    Public ReadOnly BrandDisabled As Color = Color.FromArgb(&HFF8E8E93)

    ' SECONDARY DARK
    Public ReadOnly BrandSecondaryDark As Color = Color.FromArgb(&HFF1C1C1E)
    Public ReadOnly BrandSecondaryDarkHover As Color = Color.FromArgb(&HFF2C2C2E)

    ' FEEDBACK (reserved for feedback roles only; never used as decoration).
    Public ReadOnly BrandError As Color = Color.FromArgb(&HFFB30000)
    Public ReadOnly BrandErrorSubtle As Color = Color.FromArgb(&HFFFFF5F5)

    ' ── "On" / contrast roles ─────────────────────────────────────────────
    ' Readable foreground for content placed ON another surface role.
    ' BrandPrimary is for footers, primary button fills and large
    ' headlines/logotype only, with dark text only. Never body text, never on
    ' white, never a link, never a small label.
    Public ReadOnly BrandOnPrimary As Color = BrandText
    ''' <summary>
    ''' BrandOnPrimary above copies BrandText. Module ReadOnly fields initialize in declaration
    ''' order, so a field that copies another must stay below its source, or it reads an
    ''' uninitialized Color.
    ''' </summary>
    Public ReadOnly BrandOnSecondaryDark As Color = Color.White ' white ≥4.5:1

    ' ── Typographic role colors ───────────────────────────────────────────
    Public ReadOnly BrandPrimaryText As Color = Color.FromArgb(&HFFB27E00) ' brand yellow readable on white
    Public ReadOnly BrandOnPrimaryMuted As Color = Color.FromArgb(&HFF7A5B00)
    Public ReadOnly BrandErrorOnDark As Color = Color.FromArgb(&HFFFD4646)

    ' Toast Banner System (Message Severity Semantic Colors)
    Public ReadOnly BrandStatusSuccess As Color = Color.FromArgb(&HFF2E7D32)
    Public ReadOnly BrandStatusInfo As Color = Color.FromArgb(&HFF1F5C99)
    Public ReadOnly BrandStatusTrace As Color = Color.FromArgb(&HFF6B3FA0)
    ''' <summary>
    ''' This is an alias of BrandPrimaryText. Changing the readable yellow also changes warning
    ''' toasts and SeverityAccent(Warning). It must stay declared after BrandPrimaryText.
    ''' </summary>
    Public ReadOnly BrandStatusWarning As Color = BrandPrimaryText
End Module
