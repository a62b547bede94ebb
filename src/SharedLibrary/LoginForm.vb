Imports SharedLibrary.SharedLibrary
Imports System.Net.Http
Imports Newtonsoft.Json.Linq

Namespace Global.SharedLibrary
''' <summary>
''' The themed sign-in dialog: email and password, signed in through AppSession.Auth. Closes with
''' DialogResult.OK once signed in; a refused sign-in stays open with the reason on the error line.
''' </summary>
Public Class LoginForm
    Inherits Form

    Private ReadOnly _txtEmail As New TextBox With {.Name = "txtEmail", .Width = 300}
    Private ReadOnly _txtPassword As New TextBox With {.Name = "txtPassword", .Width = 300, .UseSystemPasswordChar = True}
    ''' <summary>
    ''' AutoSize is off with a fixed 300x36 box, so a long error message wraps inside it and does
    ''' not push the layout around.
    ''' </summary>
    Private ReadOnly _lblError As New Label With {.Name = "lblError", .AutoSize = False, .Size = New Size(300, 36), .ForeColor = BrandPalette.BrandError}
    Private ReadOnly _btnSignIn As BrandRoundedButton = BrandTheme.PrimaryButton(Loc.Get("Login_SignIn"))
    Private ReadOnly _btnCancel As BrandRoundedButton = BrandTheme.SecondaryButton(Loc.Get("Common_Cancel"))

    Public Sub New()
        Text = Loc.Get("Login_Title")
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Font = New Font("Segoe UI", 9.5F)
        ' The width is the 300-pixel field width plus edge padding on both sides. The height
        ' allows 200 pixels for the field stack plus the button row.
        ClientSize = New Size(300 + BrandTheme.EdgePad * 2, 200 + BrandTheme.ButtonRowHeight)

        Dim fields As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False,
                                                .Padding = New Padding(BrandTheme.EdgePad, BrandTheme.EdgePad, BrandTheme.EdgePad, 0)}
        fields.Controls.Add(New Label With {.Text = Loc.Get("Login_Email"), .AutoSize = True})
        fields.Controls.Add(_txtEmail)
        fields.Controls.Add(New Label With {.Text = Loc.Get("Login_Password"), .AutoSize = True, .Margin = New Padding(3, BrandTheme.GapTight, 3, 3)})
        fields.Controls.Add(_txtPassword)
        fields.Controls.Add(_lblError)
        Dim row As New Panel With {.Dock = DockStyle.Bottom, .Height = BrandTheme.ButtonRowHeight}
        _btnSignIn.Name = "btnSignIn"
        ' Only Cancel carries a DialogResult. Sign-in closes the form only when OnSignInClick sets
        ' DialogResult after a token is stored.
        _btnCancel.DialogResult = DialogResult.Cancel
        row.Controls.AddRange({_btnSignIn, _btnCancel})
        Controls.Add(fields)
        Controls.Add(row)
        ' Enter triggers sign-in and Esc triggers cancel.
        AcceptButton = _btnSignIn
        CancelButton = _btnCancel
        BrandTheme.Apply(Me)
        BrandTheme.LayoutButtonRow(row, New Button() {}, New Button() {_btnSignIn, _btnCancel})
        AddHandler _btnSignIn.Click, AddressOf OnSignInClick
    End Sub

    ''' <summary>
    ''' Async Sub because it is an event handler, so every failure has to be caught inside; each
    ''' outcome is reported on _lblError and the dialog stays open unless sign-in succeeds.
    ''' </summary>
    Private Async Sub OnSignInClick(sender As Object, e As EventArgs)
        ' The email is trimmed and an empty one is rejected before any request. The password is
        ' sent exactly as typed.
        Dim email = _txtEmail.Text.Trim()
        If email.Length = 0 Then
            _lblError.Text = Loc.Get("Login_EnterEmail")
            Return
        End If

        ' Disabling the button blocks a second request while this one is awaited. Finally turns it
        ' back on after every path, including the early Return.
        _btnSignIn.Enabled = False
        _lblError.Text = Loc.Get("Login_SigningIn")
        Try
            ' LoginAsync returns text that is parsed as JSON. A body that is not JSON throws and
            ' ends in the general catch below.
            Dim answer = JObject.Parse(Await AppSession.Auth.LoginAsync(email, _txtPassword.Text))
            Dim accessToken = answer.Value(Of String)("access_token")
            If String.IsNullOrEmpty(accessToken) Then
                _lblError.Text = Loc.Get("Login_NoAccessToken")
                Return
            End If
            ' The refresh token is passed as Nothing when the response has no refresh_token.
            AppSession.Auth.SetDirectLoginToken(accessToken, answer.Value(Of String)("refresh_token"))
            OfficeIdentitySignIn.NoteExplicitSignIn()
            DialogResult = DialogResult.OK
        Catch ex As AuthRequestException When ex.StatusCode = 400 OrElse ex.StatusCode = 401 OrElse ex.StatusCode = 403
            _lblError.Text = Loc.Get("Login_InvalidCredentials")
        Catch ex As HttpRequestException
            _lblError.Text = Loc.Get("Login_NetworkError")
        Catch ex As TaskCanceledException
            _lblError.Text = Loc.Get("Login_Timeout")
        Catch ex As Exception
            _lblError.Text = Loc.Get("Login_FailedPrefix") & ex.Message
        Finally
            _btnSignIn.Enabled = True
        End Try
    End Sub

End Class
End Namespace
