' Import versions 14 to 27: the file listing and the upgrades that STEP 3 runs on NetPath.
Public Class ImportTests
    Inherits ProgramTest

    <Fact>
    Public Sub FileFillListGivesBareNamesMatchedCaseBlind()
        For Each n In {"ANamedata.bw1", "SNamedata.bw1", "Shop.Pbf", "notes.txt"}
            File.WriteAllText(dir & n, "")
        Next
        Dim box As New ListBox()
        ' "*namedata.bw1" is expected to match "ANamedata.bw1" despite the capital N. The second
        ' call, with its extra 1, adds to what the first call put in the box. notes.txt matches
        ' neither pattern, and the items are bare names with no folder.
        RWmod.FileFillList(box, dir, "*namedata.bw1")
        RWmod.FileFillList(box, dir, "*.pbf", 1)
        Assert.Equal({"ANamedata.bw1", "SNamedata.bw1", "Shop.Pbf"}, box.Items.Cast(Of String).OrderBy(Function(s) s, StringComparer.Ordinal))
    End Sub
    <Fact>
    Public Sub Step3ImportsAVersion15FolderWithItsUpgrades()
        ' The old folder stands for a version-15 company. The private field ver is set by
        ' reflection before the private STEP 3 handler runs; the handler reads FPathbox and writes
        ' into NetPath.
        Dim old As String = dir & "old/Company1/", company As String = dir & "Company1\"
        Directory.CreateDirectory(old)
        Directory.CreateDirectory(company)
        File.WriteAllText(old & "catnames.fil", Rec(64, 1, "001General"))
        File.WriteAllText(old & "AllSetup.fil", Rec(1024, 25, "07"))
        File.WriteAllText(old & "Shop.pbf", Rec(416, 1, "00001", 21, "P100"))
        File.WriteAllText(old & "02-2012.led", Rec(256, 1, "00001", 102, "125.50"))
        File.WriteAllText(old & "username.fil", Rec(16, 1, "01Anne"))
        NetPath = company
        memoPath = company
        Utilfile0.CompanyNum0 = "1"
        Using f As New importForm()
            GetType(importForm).GetField("ver", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, 15)
            f.FPathbox.Text = old
            GetType(importForm).GetMethod("v14to27But_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.v14to27But, EventArgs.Empty})
        End Using
        ' Each expected size is one record at its new width: parts 416 to 448, ledger 256 to 320
        ' and user names 16 to 70.
        Assert.Equal(448, New FileInfo(company & "Shop.pbr").Length)
        Assert.Equal(320, New FileInfo(company & "02-2012.LG3").Length)
        Assert.Equal(70, New FileInfo(company & "username6.fil").Length)
        ' The converted ledger takes the place of the .led copy, and exactly one .old file is
        ' expected in the company folder.
        Assert.False(File.Exists(company & "02-2012.led"))
        Assert.Single(Directory.GetFiles(company, "*.old"))
    End Sub

    ''' <summary>
    ''' The test passes as long as the handler returns without throwing. Any modal box it opens is
    ''' closed as Cancel by the base class timer.
    ''' </summary>
    <Fact>
    Public Sub Step3WithAnEmptyFolderBoxDoesNotCrash()
        NetPath = dir & "Company1\"
        Utilfile0.CompanyNum0 = "1"
        Dim here As String = CurDir()
        ChDir(dir)
        Try
            Using f As New importForm()
                GetType(importForm).GetField("ver", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, 15)
                f.FPathbox.Text = ""
                GetType(importForm).GetMethod("v14to27But_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.v14to27But, EventArgs.Empty})
            End Using
        Finally
            ChDir(here)
        End Try
    End Sub

    <Theory>
    <InlineData(1, 416, 448)>
    <InlineData(2, 512, 640)>
    <InlineData(3, 272, 320)>
    <InlineData(4, 464, 576)>
    Public Sub UpRecWidensEachRecordType(typ As Integer, oldln As Integer, newln As Integer)
        ' Each character of the old record is its column's last digit, so where it lands shows its column.
        Dim old As String = String.Concat(Enumerable.Range(1, oldln).Select(Function(c) CStr(c Mod 10)))
        Dim expected As String = old
        ' The inserts run from the highest column down, so each position still counts in old
        ' columns. Type 2 adds 10 spaces after old columns 150, 180, 228 and 258, taking 512
        ' characters to 552, padded to 640.
        If typ = 2 Then expected = old.Insert(258, Space(10)).Insert(228, Space(10)).Insert(180, Space(10)).Insert(150, Space(10))
        If typ = 3 Then expected = old.Substring(0, 271) & "28"             ' "2" is the 28th character of numberstr
        ' Type 4 adds four 10-space blocks and then the credit limit right-aligned in 5: 464 + 40
        ' + 5 = 509, padded to 576.
        If typ = 4 Then expected = old.Insert(433, Space(10)).Insert(403, Space(10)).Insert(160, Space(10)).Insert(130, Space(10)) & "  500"
        NetPath = dir
        credlimit = 500
        ' Two records are written and the second is checked, which tests a record past the first.
        ' The old file is expected to be deleted afterwards.
        File.WriteAllText(dir & "old.dat", old & old)
        RWmod.upRec("old.dat", "new.dat", typ, CNT, oldln, newln)
        Assert.Equal(expected.PadRight(newln), RecordOf(dir & "new.dat", newln, 2))
        Assert.False(File.Exists(dir & "old.dat"))
    End Sub

    <Fact>
    Public Sub UpRecLeavesAFileShorterThanARecordUnlocked()
        NetPath = dir
        File.WriteAllText(dir & "Shop.pbf", "P1")
        RWmod.upRec("Shop.pbf", "Shop.pbr", 1, CNT, 416, 448)
        ' Opening with FileShare.None throws if upRec left a handle open. FileMode.Open on
        ' Shop.pbf also requires that the too-short old file was not deleted.
        File.Open(dir & "Shop.pbf", FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        File.Open(dir & "Shop.pbr", FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
    End Sub

    <Fact>
    Public Sub UpRecPassesRecordsThroughTheFilterWhenItIsOn()
        ' The checkbox belongs to the default form instance, not to a new form.
        Dim filterCk = Global.import.My.MyProject.Forms.importForm.filterCk
        NetPath = dir
        For Each checked In {True, False}
            filterCk.Checked = checked
            File.WriteAllText(dir & "Shop.pbf", Rec(416, 1, "P1" & ChrW(7) & "X"))
            RWmod.upRec("Shop.pbf", "Shop.pbr", 1, CNT, 416, 448)
            ' With the filter on, the control character 7 is expected to become a space.
            Assert.Equal(If(checked, "P1 X", "P1" & ChrW(7) & "X"), RecordOf(dir & "Shop.pbr", 448, 1).Substring(0, 4))
        Next
        ' It is left checked so that later tests using the same default instance do not start with
        ' it off.
        filterCk.Checked = True
    End Sub

    <Fact>
    Public Sub Load14LedKeepsRowsWithATotalNumberedInTurn()
        ' Of the three old rows, the middle one has no total at column 102 and is expected to be
        ' skipped.
        File.WriteAllText(dir & "02-2012.led", Rec(256, 6, "001", 17, "FRED", 102, "125.50") & Rec(256, 6, "002") & Rec(256, 6, "003", 102, "10"))
        frompath = dir
        NetPath = dir
        RWmod.Load14Ledto16LG6("02-2012.led", 0, led14_15ln)
        Dim one = RecordOf(dir & "02-2012.LG6", ledln, 1), two = RecordOf(dir & "02-2012.LG6", ledln, 2)
        Assert.Equal("1    001", one.Substring(0, 8))
        Assert.Equal("00000125.50 ", one.Substring(101, 12))
        ' The first field keeps 3 for the third old row. The five characters from index 251 count
        ' the kept rows instead, 00001 then 00002.
        Assert.Equal("3    003", two.Substring(0, 8))
        Assert.Equal("00001", one.Substring(251, 5))
        Assert.Equal("00002", two.Substring(251, 5))
        Assert.Equal("", RecordOf(dir & "02-2012.LG6", ledln, 3))
    End Sub

    <Fact>
    Public Sub UpdatePayrunInserts80SpacesAfter290()
        ' A at 290, B at 291 and C at 490 mark both sides of the insertion point and the end of
        ' the record.
        File.WriteAllText(dir & "PAY01.pay", Rec(490, 290, "A", 291, "B", 490, "C"))
        frompath = dir
        NetPath = dir
        RWmod.updatePayrun("PAY01.pay", 0, 490)
        ' A stays at 290, while B moves 80 to 371 and C to 570, the new width.
        Assert.Equal(Rec(570, 290, "A", 371, "B", 570, "C"), RecordOf(dir & "PAY01.Run", 570, 1))
    End Sub

    <Fact>
    Public Sub LoadUserNameTo6TakesTheNames()
        File.WriteAllText(dir & "username.fil", Rec(16, 1, "07Anne") & Rec(16, 1, "08Ben"))
        frompath = dir
        memoPath = dir
        RWmod.LoadUserNameTo6("username.fil", 0, 16)
        ' Numbers are reassigned by record position, so "08Ben", the second record, becomes
        ' "02Ben" in a 70-character record.
        Assert.Equal(Rec(70, 1, "02Ben"), RecordOf(dir & "username6.fil", Userln, 2))
    End Sub

    <Fact>
    Public Sub LoadCustAddContactMakesTheFirstContactLine()
        ' The customer record holds the name at 61, the phone at 169 and the email at 310.
        File.WriteAllText(dir & "ANamedata.bw1", Rec(Scustln, 1, "00001", 61, "BOB", 169, "5551234", 310, "bob@example.com"))
        NetPath = dir
        RWmod.LoadCustAddContact("ANamedata.bw1", 0, Scustln)
        Dim contacts = RecordOf(dir & "ANamecont.bw1", 750, 1)
        ' The 750-character record holds five contact slots of 150. The first takes the name,
        ' "Contact 1", the phone and the email; the last holds only "00".
        Assert.Equal(Rec(147, 1, "BOB", 31, "Contact 1", 56, "5551234", 98, "bob@example.com", 146, "00"), contacts.Substring(0, 147))
        Assert.Equal(Rec(147, 146, "00"), contacts.Substring(600, 147))
    End Sub

    <Fact>
    Public Sub Load21ArchivesAddTimeAndTill()
        File.WriteAllText(dir & "01-13-top5.arc", Rec(338, 1, "INV", 338, "Z") & Rec(338, 1, "INV2"))
        NetPath = dir
        RWmod.Load21archivesSave22("01-13-top5.arc", "01-13_top.arc5", 338, 350, 5)
        ' The old 338 characters are followed by a time of "12:00" and the till number passed in,
        ' 5, written as "05".
        Assert.Equal(Rec(350, 1, "INV", 338, "Z12:0005"), RecordOf(dir & "01-13_top.arc5", 350, 1))
    End Sub

    <Fact>
    Public Sub LoadOneType17BlanksTheSpareOfThePosSetup()
        File.WriteAllText(dir & "posSetup1.fil", Rec(posCompSetupln, 1, "TOP", 22, "THANK YOU", 700, "OLD"))
        NetPath = dir
        RWmod.loadone("posSetup1.fil", 0, 1, 17, posCompSetupln)
        ' The text at column 700 is expected to be blanked in place, while the fields before it
        ' stay as they were.
        Assert.Equal(Rec(posCompSetupln, 1, "TOP", 22, "THANK YOU"), RecordOf(dir & "posSetup1.fil", posCompSetupln, 1))
    End Sub
End Class
