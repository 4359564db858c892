' Versions 6 to 13: STEP 2 and the conversions of what the export leaves in C:\BW12Data\.
Public Class ConvertTests
    Inherits ProgramTest

    ''' <summary>
    ''' The click handler is private, so reflection reaches it, with the form's own button as
    ''' sender. Afterwards the test expects the old files and the docman contents gone from
    ''' BW12Data, and OldVerIn.exe and garronex.dat copied in, the latter under an upper-case name.
    ''' </summary>
    <Fact>
    Public Sub Step2EmptiesBW12DataAndCopiesOldVerIn()
        Directory.CreateDirectory(dir & "C:/BW12Data/docman")
        File.WriteAllText(dir & "C:/BW12Data/old.ab0", "old")
        File.WriteAllText(dir & "C:/BW12Data/docman/old.doc", "old")
        File.WriteAllText(dir & "OldVerIn.exe", "export")
        File.WriteAllText(dir & "garronex.dat", "logon")
        Dim here As String = CurDir()
        ' The temporary folder is current only while the handler runs. Finally restores the
        ' previous folder even if the call throws, so later tests do not run inside this one's
        ' folder.
        ChDir(dir)
        Try
            Using f As New importForm()
                GetType(importForm).GetMethod("oldverBut_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.oldverBut, EventArgs.Empty})
            End Using
        Finally
            ChDir(here)
        End Try
        ' An ordinal sort makes the comparison independent of the order the file system lists the
        ' files in.
        Assert.Equal({"GARRONEX.DAT", "OldVerIn.exe"}, Directory.GetFiles(dir & "C:/BW12Data").Select(Function(p) Path.GetFileName(p)).OrderBy(Function(s) s, StringComparer.Ordinal))
        Assert.Empty(Directory.GetFiles(dir & "C:/BW12Data/docman"))
        Assert.Equal("export", File.ReadAllText(dir & "C:/BW12Data/OldVerIn.exe"))
    End Sub

    <Fact>
    Public Sub LOADFilesKeepsRowsWithCategoryAndMonth()
        ' The header comes first, then three rows. The row with category "00" is expected to be
        ' dropped and the other two renumbered 1 and 2, so record 3 of the output reads as empty.
        File.WriteAllText(dir & "01-1998.ab0", Rec(128, 1, "HEADER") &
                          Rec(128, 5, "05", 7, "03", 9, "7", 11, "JOHN SMITH", 61, "12.5", 110, "2003") &
                          Rec(128, 5, "00", 7, "03", 11, "NO CATEGORY") &
                          Rec(128, 5, "70", 7, "04", 11, "SALE", 85, "DEP1"))
        RWmod.LOADFiles(dir & "01-1998.ab0", dir & "01-1998.LG6", ledOldLn, ledln)
        Dim one = RecordOf(dir & "01-1998.LG6", ledln, 1), two = RecordOf(dir & "01-1998.LG6", ledln, 2)
        ' The expected text traces as row 00001, category 05, month 03, year 2003 from column 110,
        ' then 07 from the "7" at column 9, then the name in title case.
        Assert.Equal("0000100503200307John Smith", one.Substring(0, 26))
        Assert.Equal(" 0000012.50", one.Substring(101, 11))
        ' Category 70 comes out as 101, the same shift by 31 that LOADcats makes. With column 110
        ' blank, the year shown is 1998, as in the file name.
        Assert.Equal("0000210104199800Sale", two.Substring(0, 20))
        Assert.Equal("DEP1    ", two.Substring(145, 8))
        Assert.Equal("", RecordOf(dir & "01-1998.LG6", ledln, 3))
    End Sub
    <Fact>
    Public Sub LOADcatsMovesCategoriesFrom70UpBy31()
        ' Record 1 of each old file is a header, so old record k holds category k - 1. "OFFICE
        ' SUPPLIES" at k = 2 is category 1, and "WAGES" at k = 72 is category 71.
        Dim cats As New Text.StringBuilder(Rec(28, 1, "FIELD NAMES")), gst As New Text.StringBuilder(Rec(15, 1, "HEAD"))
        For k As Integer = 2 To 100
            cats.Append(Rec(28, 1, If(k = 2, "OFFICE SUPPLIES", If(k = 72, "WAGES", "")), 21, "10", 24, If(k = 72, "TAXES", "SALES")))
            gst.Append(Rec(15, 1, "G01G02G03G04"))
        Next
        File.WriteAllText(dir & "CATEGORY.FIL", cats.ToString)
        File.WriteAllText(dir & "GSTCODE.FIL", gst.ToString)
        RWmod.LOADcats(dir & "GSTCODE.FIL", dir & "CATEGORY.FIL", dir & "catnames.fil", 0, OldCatln, lnGCode, catln)
        ' "SALES" at column 24 is expected as 2 and "TAXES" as 5, and the four GST codes come out
        ' separated by spaces.
        Assert.Equal("001Office Supplies          10 2G01 G02 G03 G04 00 00", RecordOf(dir & "catnames.fil", catln, 1).Substring(0, 53))
        Assert.Equal("002XXX", RecordOf(dir & "catnames.fil", catln, 2).Substring(0, 6))
        ' Category 71 lands at 71 + 31 = 102. Its old slot 71 is then expected to read XXX, like
        ' the unnamed category 2.
        Assert.Equal("102Wages                    10 5", RecordOf(dir & "catnames.fil", catln, 102).Substring(0, 32))
        Assert.Equal("071XXX", RecordOf(dir & "catnames.fil", catln, 71).Substring(0, 6))
    End Sub

    <Fact>
    Public Sub LOADbanksTakesNineBanksFromTheOldRecord()
        ' One old record of 1000 characters holds a save stamp, then the first bank's name and two
        ' numbers at columns 64, 244 and 424.
        File.WriteAllText(dir & "abksetup.fil", Rec(1000, 1, "SAVED 01/02/2003 10:00", 64, "WESTPAC", 244, "100234", 424, "123-456"))
        RWmod.LOADbanks(dir & "abksetup.fil", dir & "bank.fil", 0, 1000, bkln)
        Assert.Equal("Westpac             100234    123-456            1", RecordOf(dir & "bank.fil", bkln, 1).Substring(0, 50))
        ' A slot that the old record leaves empty is expected to read "Bank", with zeros in its
        ' number fields and its last field.
        Assert.Equal("Bank                0         0                  0", RecordOf(dir & "bank.fil", bkln, 10).Substring(0, 50))
    End Sub
    <Fact>
    Public Sub StockTotalsThenBankTotalsFillTheYearStartFile()
        ' Record 1 is a header, and the stock total 12345.67 sits in record 2.
        File.WriteAllText(dir & "2012stk.ab6", Rec(15, 1, "STOCK") & Rec(15, 1, "12345.67"))
        Dim bank As New MemoryStream()
        ' Thirteen empty 288-byte records come first. Record 14 then starts with the Int64
        ' 1234500, which as a Currency value scaled by 10000 is 123.45, and the rest of that
        ' record follows.
        bank.Write(New Byte(13 * 288 - 1) {}, 0, 13 * 288)
        bank.Write(BitConverter.GetBytes(1234500L), 0, 8)
        bank.Write(New Byte(279) {}, 0, 280)
        File.WriteAllBytes(dir & "2012Rec.ab6", bank.ToArray())
        NetPath = dir
        ' Both calls write 15-byte records of the same start file. Each expected record begins
        ' with a two-byte length, such as 6 and 0 for the six characters of "123.45".
        RWmod.loadstocktots(dir & "2012stk.ab6", dir & "2012start.led", 0, 15, 15)
        RWmod.loadbanktots(dir & "2012Rec.ab6", dir & "2012start.led", 0, 288, 15)
        Assert.Equal(ChrW(6) & ChrW(0) & "123.45", RecordOf(dir & "2012start.led", 15, 1).Substring(0, 8))
        ' The bank total is expected in record 1, a zero of length 2 in record 20, and the stock
        ' total in record 21.
        Assert.Equal(ChrW(2) & ChrW(0) & "0 ", RecordOf(dir & "2012start.led", 15, 20).Substring(0, 4))
        Assert.Equal(ChrW(8) & ChrW(0) & "12345.67", RecordOf(dir & "2012start.led", 15, 21).Substring(0, 10))
    End Sub

    <Fact>
    Public Sub LoadLheadScalesTheOldHeaderLines()
        ' Each old record is 142 bytes: 80 characters of text, 40 of font name, two Shorts, four
        ' Singles and a closing Short. Record 10 carries a logo file and record 11 larger sizes.
        Dim old As New MemoryStream(), w As New BinaryWriter(old)
        For r As Integer = 1 To 11
            w.Write(Text.Encoding.ASCII.GetBytes(If(r = 2, "MY SHOP", If(r = 10, "logo.bmp", "")).PadRight(80) & "Arial".PadRight(40)))
            w.Write(CShort(If(r = 10, 1440, -1))) : w.Write(CShort(0))
            w.Write(12.0F) : w.Write(If(r = 11, 10080.0F, 1440.0F)) : w.Write(If(r = 11, 11520.0F, 720.0F)) : w.Write(0.0F)
            w.Write(CShort(0))
        Next
        File.WriteAllBytes(dir & "lhead.fil", old.ToArray())
        NetPath = dir
        ' The expected sizes are the old twip values divided by 14.4: 1440 gives 100, 720 gives
        ' 50, 10080 gives 700 and 11520 gives 800.
        RWmod.loadLhead(dir & "lhead.fil", dir & "lhead1.fil", 0, 142, 192)
        Dim one = RecordOf(dir & "lhead1.fil", 192, 1)
        Assert.Equal("MY SHOP", Trim(one.Substring(0, 100)))
        Assert.Equal("BLACK", Trim(one.Substring(140, 20)))
        Assert.Equal("12100100   50    800700", one.Substring(160, 23))
        ' The logo from old record 10 is expected in record 17 of the new file, with its 1440
        ' scaled to 100.
        Dim logo = RecordOf(dir & "lhead1.fil", 192, 17)
        Assert.Equal("logo.bmp", Trim(logo.Substring(0, 100)))
        Assert.Equal("100   50    100", logo.Substring(165, 15))
    End Sub

    <Fact>
    Public Sub CreditorsTakeTheSupplierNameByNumber()
        ' Supplier numbers follow record order after the header, so ACME TOOLS is supplier 1 and
        ' BOLT CO is supplier 2.
        File.WriteAllText(dir & "CREDNAM.AB1", Rec(400, 1, "HEAD") & Rec(400, 5, "ACME TOOLS") & Rec(400, 5, "BOLT CO", 60, "JIM"))
        ' The first row names supplier "2", category 71, day 05, month 06, year 2004 and amount
        ' 55. The second row has category 00 and is expected to be dropped.
        File.WriteAllText(dir & "credrec.ab0", Rec(128, 1, "HEAD") & Rec(128, 5, "2", 9, "71", 11, "PAINT TINS", 49, "05", 51, "06", 53, "2004", 57, "55") & Rec(128, 5, "1", 9, "00", 11, "NO CATEGORY"))
        RWmod.suppFiles(dir & "CREDNAM.AB1", dir & "SNamedata.bw1", 0, 400, Scustln)
        RWmod.credFiles(dir & "credrec.ab0", dir & "credrec.led", 0, credOldLn, credln)
        Assert.Equal("00002BOLT CO", RecordOf(dir & "SNamedata.bw1", Scustln, 2).Substring(0, 12))
        Dim cred = RecordOf(dir & "credrec.led", credln, 1)
        ' Traced: row 1, category 71 + 31 = 102, month 06, year 2004, day 05, then the name of
        ' supplier 2 in title case, found by its number.
        Assert.Equal("1    10206200405Bolt Co", cred.Substring(0, 23))
        Assert.Equal("Paint tins", Trim(cred.Substring(46, 30)))
        Assert.Equal("0000055.00", Trim(cred.Substring(101, 12)))
        Assert.Equal("", RecordOf(dir & "credrec.led", credln, 2))
    End Sub

    <Fact>
    Public Sub SuppCustOtherFilesBankDetailsAndDocuments()
        File.WriteAllText(dir & "ACTBANK.AB6", Rec(85, 1, "HEAD") & Rec(85, 1, "COMMONWEALTH BANK", 26, "MAIN STREET", 56, "J SMITH"))
        File.WriteAllText(dir & "01-00001.dmf", Rec(175, 1, "HEAD") & Rec(175, 1, "7", 11, "INV7", 26, "LETTER.DOC", 126, "SENT"))
        NetPath = dir
        ' Type 4 converts the bank details record and type 5 the document record. NetPath is set
        ' because the expected document path begins with it.
        RWmod.SuppCustOtherFiles(dir & "ACTBANK.AB6", dir & "ANamebank.bw1", 4, 85, 128)
        RWmod.SuppCustOtherFiles(dir & "01-00001.dmf", dir & "01-00001.bdf", 5, 175, DocLN)
        Assert.Equal("Commonwealth Bank        Main Street                 J Smith", RecordOf(dir & "ANamebank.bw1", 128, 1).Substring(0, 60))
        Dim doc = RecordOf(dir & "01-00001.bdf", DocLN, 1)
        Assert.Equal("INV7", Trim(doc.Substring(10, 15)))
        ' The old bare file name is expected with NetPath and the docman folder put in front of
        ' it.
        Assert.Equal(dir & "docman\LETTER.DOC", Trim(doc.Substring(25, 100)))
    End Sub

    ' An invoice or order line of the old files: cost 10, quantity 2, tax 10 %, markup 50 %.
    Private Shared Function OldLine(width As Integer, costAt As Integer, flagAt As Integer, flag As String) As String
        ' Fields are placed by offset from costAt: +10 holds the quantity, +18 the tax and +22 the
        ' markup.
        Return Rec(width, 1, "SHOP", 9, "00003", 14, "P100", 29, "HAMMER", costAt, "10", costAt + 10, "2", costAt + 18, "10", costAt + 22, "50", flagAt, flag)
    End Function

    <Fact>
    Public Sub InvoicesWorkTheSellingPriceWithTaxBeforeOrAfterTheMarkup()
        File.WriteAllText(dir & "1invtop.iv1", Rec(192, 1, "HEAD") & Rec(192, 5, "Y", 6, "12", 10, "ANNE", 50, "01", 52, "02", 54, "2003", 86, "22.00"))
        ' The bottom record holds the customer name and, from column 185, two 119-character lines
        ' that differ only in their flag. The second file holds the same two lines, the last one
        ' widened so the record fills 7140.
        File.WriteAllText(dir & "1invbot.iv1", Rec(2644, 1, "HEAD") & Rec(2644, 1, "ANNE", 185, OldLine(119, 79, 109, "1") & OldLine(119, 79, 109, "0")))
        File.WriteAllText(dir & "1invbot2.iv1", Rec(7140, 1, "HEAD") & OldLine(119, 79, 109, "1") & OldLine(7021, 79, 109, "0"))
        NetPath = dir
        RWmod.invtopLOAD(dir & "1invtop.iv1", dir & "1invbot.iv1", dir & "1invtop.iv4", "1", 192, 2644, IvTopLn)
        RWmod.invbot2LOAD(dir & "1invbot2.iv1", dir & "1invbot2.iv4", "1", 7140, Ivbot2Ln)
        Dim top = RecordOf(dir & "1invtop.iv4", IvTopLn, 1)
        Assert.Equal("000011P", top.Substring(0, 7))
        Assert.Equal("12   0    ANNE", top.Substring(15, 14))
        ' Flag "1" gives 10 + 10 % of 10 + 50 % of 10 = 16.00, tax and markup both taken on the
        ' cost. Flag "0" gives 10 × 1.5 × 1.1 = 16.50. In the new file the second line starts 128
        ' characters after the first.
        For Each bot In {RecordOf(dir & "1invbot.iv4", IvbotLn, 1), RecordOf(dir & "1invbot2.iv4", Ivbot2Ln, 1)}
            Assert.Equal("16.00", Trim(bot.Substring(94, 10)))
            Assert.Equal("16.50", Trim(bot.Substring(128 + 94, 10)))
        Next
    End Sub

    <Fact>
    Public Sub OrdersKeepCostAndRetailWithoutASellingPrice()
        File.WriteAllText(dir & "1ordtop.or1", Rec(120, 1, "HEAD") & Rec(120, 5, "N", 6, "12", 10, "ANNE", 50, "01", 52, "02", 54, "2003", 86, "  22.00"))
        Dim line As String = Rec(117, 1, "SHOP", 79, "19.95", 87, "10", 97, "2", 105, "10", 117, "1")
        File.WriteAllText(dir & "1ordbot.or1", Rec(2604, 1, "HEAD") & Rec(2604, 1, "ANNE", 185, line))
        File.WriteAllText(dir & "1ordbot2.or1", Rec(7020, 1, "HEAD") & Rec(7020, 1, line))
        NetPath = dir
        RWmod.ordtopLOAD(dir & "1ordtop.or1", dir & "1ordbot.or1", dir & "1ordtop.iv4", "1", 120, 2604, IvTopLn)
        RWmod.ordbot2LOAD(dir & "1ordbot2.or1", dir & "1ordbot2.iv4", "1", 7020, Ivbot2Ln)
        Dim top = RecordOf(dir & "1ordtop.iv4", IvTopLn, 1)
        ' The date 01, 02, 2003 is expected back as year, month, day, 20030201, and the amount
        ' loses its leading spaces.
        Assert.Equal("20030201", top.Substring(400, 8))
        Assert.Equal("22.00", Trim(top.Substring(408, 11)))
        For Each bot In {RecordOf(dir & "1ordbot.iv4", IvbotLn, 1), RecordOf(dir & "1ordbot2.iv4", Ivbot2Ln, 1)}
            ' The line's values are expected as a left-aligned "10" at 80 and a right-aligned
            ' 19.95 at 94, with no price worked out from them.
            Assert.Equal("10        ", bot.Substring(80, 10))
            Assert.Equal("          19.95   ", bot.Substring(94, 18))
        Next
    End Sub

    <Fact>
    Public Sub PartsTakeThreeMarkupsCategoryAndAskFlags()
        ' The description is expected to keep its case and symbols, while the group and part
        ' number are recased.
        File.WriteAllText(dir & "Shop.pb9", Rec(128, 1, "HEAD") & Rec(128, 1, "tools", 11, "p100", 26, "HAMMER ~^*@", 106, "7"))
        ' The second file's record gives cost 10, tax 10 and markups 50, 100 and 200, then further
        ' fields at 57, 127 and 129.
        File.WriteAllText(dir & "Shop.2pb", Rec(227, 1, "HEAD") & Rec(227, 1, "10", 11, "10", 15, "50", 23, "100", 31, "200", 57, "4", 127, "1", 129, "75"))
        NetPath = dir
        frompath = dir
        RWmod.partsLOAD(dir & "Shop.pb9", dir & "Shop.2pb", dir & "Shop.Pbf", 0, 128, 227, 416)
        Dim part = RecordOf(dir & "Shop.Pbf", 416, 1)
        Assert.Equal("1    Tools          P100           HAMMER ~^*@", part.Substring(0, 46))
        Assert.Equal("1111", part.Substring(130, 4))
        ' Each price is cost plus tax on cost plus markup on cost: 10 + 1 + 5 = 16.00, 10 + 1 + 10
        ' = 21.00 and 10 + 1 + 20 = 31.00.
        Assert.Equal("16.00     21.00     21.00     31.00", part.Substring(158, 35))
        Assert.Equal("4       ", part.Substring(280, 8))
        Assert.Equal("106", part.Substring(306, 3))
    End Sub

    <Fact>
    Public Sub SalesTakeOutTheTaxOfOneEleventh()
        ' One sale with quantity 5 and a total of 110 at column 157.
        File.WriteAllText(dir & "Shop.yr1", Rec(312, 1, "HEAD") & Rec(312, 1, "5", 157, "110"))
        RWmod.salesLOAD(dir & "Shop.yr1", dir & "Shop2013.Pbs", 0, 312, saleLn)
        ' Taking the eleventh, 10, out of 110 leaves 100.00 in both money fields, and the 110 and
        ' the quantity 5 are kept after them.
        Assert.Equal(Rec(48, 1, "100.00", 13, "100.00", 25, "110", 37, "5"), RecordOf(dir & "Shop2013.Pbs", saleLn, 1).Substring(48, 48))
    End Sub
End Class
