' Import versions 14 to 27: the file listing and the upgrades that STEP 3 runs on NetPath.
Public Class ImportTests
    Inherits ProgramTest

    <Fact>
    Public Sub FileFillListGivesBareNamesMatchedCaseBlind()
        For Each n In {"ANamedata.bw1", "SNamedata.bw1", "Shop.Pbf", "notes.txt"}
            File.WriteAllText(dir & n, "")
        Next
        Dim box As New ListBox()
        RWmod.FileFillList(box, dir, "*namedata.bw1")
        RWmod.FileFillList(box, dir, "*.pbf", 1)
        Assert.Equal({"ANamedata.bw1", "SNamedata.bw1", "Shop.Pbf"}, box.Items.Cast(Of String).OrderBy(Function(s) s, StringComparer.Ordinal))
    End Sub
End Class
