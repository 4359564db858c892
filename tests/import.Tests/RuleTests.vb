' The text rules that the conversions and the filter rest on.
Public Class RuleTests
    <Theory>
    <InlineData("a", 0, "A ")>
    <InlineData("anne o'brien.jr,MACK", 0, "Anne O'brien.Jr,MACK ")>
    <InlineData("ANNE O'BRIEN", 1, "Anne O'brien ")>
    Public Sub BCaseFCapitalisesEachWord(text As String, lower As Integer, expected As String)
        Assert.Equal(expected, importMod.BCaseF(text, lower))
    End Sub

    <Fact>
    Public Sub FiltertextBlanksWhatItDoesNotKnow()
        Assert.Equal("Tab  ~|""", RWmod.filtertext("Tab" & vbTab & "é~|"""))
    End Sub
End Class
