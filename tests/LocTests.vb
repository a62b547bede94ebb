Public Class LocTests
    <Fact>
    Public Sub GivesTheEnglishTextOfAKeyAndTheKeyItselfWhenUnknown()
        Assert.Equal("Sign" & Chr(160) & "In", Loc.Get(LK.Common_SignIn))
        Assert.Equal("No_Such_Key", Loc.Get("No_Such_Key"))
    End Sub
End Class
