<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The start's own routines: Util.fil, the company folder, the tax year and the master PIN.
Public Class StartTests
    Inherits ProgramTest

    <Fact>
    Public Sub LoadNoPathReadsUtilFil()
        ' The layout is 20 spaces, the name in 25, the company folder in 100, 502 spaces, the
        ' company number "3 ", then 625 more spaces.
        File.WriteAllText(dir & "Util.fil", Space(20) & "Shop".PadRight(25) & (dir & "C1\").PadRight(100) & Space(502) & "3 " & Space(625))
        RWmod.loadNoPath(dir & "Util.fil", 0, 1, 2, utln)
        Assert.Equal("Shop", Trim(Utilfile0.Bname10))
        Assert.Equal(dir & "C1\", Trim(Utilfile0.Bpath10))
        Assert.Equal("3", Trim(Utilfile0.CompanyNum0))
    End Sub

    <Fact>
    Public Sub LoadNetPathTakesAFolderWithCatnames()
        File.WriteAllText(dir & "catnames.fil", "")
        ' Given the folder without its trailing backslash, the test expects NetPath back with the
        ' backslash added.
        RWmod.LoadNetPath(dir.TrimEnd("\"c))
        Assert.Equal(dir, NetPath)
    End Sub

    <Fact>
    Public Sub TaxYearFollowsTheFirstMonth()
        firstmonth = Now.Month                  ' the year started this month: it ends next year
        importMod.TaxYearSet()
        Assert.Equal((Now.Year + 1).ToString, taxyear)
        firstmonth = Now.Month Mod 12 + 1       ' the year starts next month: it ends this year
        importMod.TaxYearSet()
        Assert.Equal(Now.Year.ToString, taxyear)
    End Sub

    <Theory>
    <InlineData("1234", 1)>
    <InlineData("9999", 0)>
    <InlineData("-6076", 0)>
    <InlineData("month and year", 0)>
    Public Sub MasterPinKeepsOrDropsThePassword(typed As String, expected As Integer)
        ' This case types (month + year) * 3 / 2 for the current date, as Str formats it, with the
        ' leading space trimmed.
        If typed = "month and year" Then typed = Trim(Str(((Now.Month + Now.Year) * 3) / 2))
        NetPath = dir
        computer = "7"
        ' The stored PIN for computer "7" is 1234. password starts at 1, so the test can see
        ' whether the OK click keeps it or clears it to 0.
        File.WriteAllText(dir & "pinSetup7.fil", "1234".PadRight(pinsetupln))
        password = 1
        Using f As New PasswordForm()
            f.Show()
            f.PasswordBox.Text = typed
            f.OK_Button.PerformClick()
        End Using
        Assert.Equal(expected, password)
    End Sub

    <Fact>
    Public Sub KeepUnlockedDoesNotPassTheMasterPin()
        NetPath = dir
        computer = "7"
        File.WriteAllText(dir & "pinSetup7.fil", "1234".PadRight(pinsetupln))
        password = 1
        Using f As New PasswordForm()
            f.unlockck.Checked = True
            f.Show()
            ' With unlockck checked, the form is expected to stay open after Show.
            Assert.True(f.Visible)
        End Using
    End Sub
End Class
