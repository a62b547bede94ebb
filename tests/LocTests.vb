''' <summary>
''' Checks Loc.Get: a known key gives its English text, an unknown key comes back as itself, and
''' every literal constant of LK has a text.
''' </summary>
Public Class LocTests
    <Fact>
    Public Sub GivesTheEnglishTextOfAKeyAndTheKeyItselfWhenUnknown()
        Assert.Equal("Sign" & Chr(160) & "In", Loc.Get(LK.Common_SignIn))
        Assert.Equal("No_Such_Key", Loc.Get("No_Such_Key"))
    End Sub

    <Fact>
    Public Sub EveryKeyOfLKHasAnEnglishText()
        Dim keys = GetType(LK).GetFields().Where(Function(f) f.IsLiteral).Select(Function(f) CStr(f.GetRawConstantValue()))
        Assert.Empty(keys.Where(Function(k) Loc.Get(k) = k))
    End Sub
End Class
