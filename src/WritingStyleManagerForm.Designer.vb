Imports SharedLibrary.SharedLibraryBrand.BrandCtrls

Partial Class WritingStyleManagerForm

    Private ReadOnly _lstStyles As New ListBox()
    Private ReadOnly _txtName As New TextBox()
    Private ReadOnly _txtDescription As New TextBox()
    Private ReadOnly _txtText As New TextBox()

    Private ReadOnly _lblTitle As New Label()
    Private ReadOnly _lblIntro As New Label()
    Private ReadOnly _lblList As New Label()
    Private ReadOnly _lblName As New Label()
    Private ReadOnly _lblDescription As New Label()
    Private ReadOnly _lblText As New Label()
    Private ReadOnly _lblCharCount As New Label()
    Private ReadOnly _lblStatus As New Label()

    Private ReadOnly _btnNew As New BrandRoundedButton()
    Private ReadOnly _btnDelete As New BrandRoundedButton()
    Private ReadOnly _btnSetDefault As New BrandRoundedButton()
    Private ReadOnly _btnCopyPreset As New BrandRoundedButton()
    Private ReadOnly _btnSave As New BrandRoundedButton()
    Private ReadOnly _btnClose As New BrandRoundedButton()

End Class
