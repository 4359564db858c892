''' <summary>
''' Declares the program's shared state: loose global variables, fixed-width record layouts for a
''' series of random-access data files, and a Public length value beside most layouts. Each layout
''' gives every field a fixed character width. The VB file functions read and write a record field
''' by field in declaration order, so a layout's widths must add up to the length used when the file
''' is opened. For most layouts those widths add exactly to the length value next to it. Two helpers
''' follow: BCaseF, which title-cases text, and TaxYearSet, which reads firstmonth and the clock and
''' fills datemonth, dateyear, lastmonth and taxyear for other code to read.
''' </summary>
Module importMod
    ''' <summary>
    ''' In VB.NET one As clause applies to every name in its list, so A, B, C and D are all String;
    ''' the same holds for the Integer list below and for the lists on the following lines.
    ''' </summary>
    Public A, B, C, D As String
    Public I, H, J, K, P, cat As Integer
    Public Rub As String
    Public CNT As Integer
    ''' <summary>
    ''' Types differ within this line: copys and catnum are Integer, while tem is Decimal.
    ''' </summary>
    Public copys As Integer, tem As Decimal, catnum As Integer
    ''' <summary>
    ''' The upper bound of 5 gives six elements, indices 0 through 5.
    ''' </summary>
    Public group0(5) As String
    Public NetPath, computer, pin, frompath As String
    ''' <summary>
    ''' TaxYearSet needs firstmonth to be set before it is called, and it overwrites lastmonth every
    ''' time it runs; password is held as an Integer, not text.
    ''' </summary>
    Public counta, password, tagoverwit, lastmonth, firstmonth As Integer
    ''' <summary>
    ''' TaxYearSet rewrites datemonth, dateyear and taxyear on each call, and all three hold digits
    ''' with no leading space.
    ''' </summary>
    Public memoPath, taxyear, datemonth, dateyear As String
    ''' <summary>
    ''' VBFixedString only fixes the width when a value passes through the VB file functions
    ''' (FilePut, FileGet); in memory the field is an ordinary string and can hold any length until
    ''' it is written.
    ''' </summary>
    <VBFixedString(1)> Public chrstr0 As String


    'ledger dimensions
    Public ledln As Integer = 272
    ''' <summary>
    ''' The three fields of newpayrun are 290, 80 and 200 characters wide, 570 in all.
    ''' </summary>
    Public tempnewpayrun0 As newpayrun
    Public ledrec0 As ledrec
    Public ledENDI, lednum As Integer
    ''' <summary>
    ''' This is a separate value of 256, not tied to ledrec's 272; these lengths are Public
    ''' variables, not constants, so any code may change them, and they stay matched to a layout
    ''' only while no one does.
    ''' </summary>
    Public led14_15ln As Integer = 256
    Public lnGCode As Integer = 15

    ''' <summary>
    ''' ledOldLn (128) has no link to any layout's width; a layout's width comes only from its
    ''' attributes.
    ''' </summary>
    Public ledOldLn As Integer = 128
    ''' <summary>
    ''' Declared without a bound, so the array is Nothing until some code ReDims it.
    ''' </summary>
    Public ledrec10() As ledrec1
    ''' <summary>
    ''' Holds one flat 320-character string, 48 wider than ledrec's 272.
    ''' </summary>
    Public savestructled0 As SAVESTRUCTled

    ''' <summary>
    ''' The widths add to 272, the value of ledln: 5+3+2+4+2 for the number, category and date
    ''' parts, 30+30 for the two text fields, and so on down to the final spare0 byte. Fields are
    ''' stored in declaration order, so changing a width or reordering fields moves every later
    ''' field, and existing files would then be misread. Amounts such as RecTot0 and tax0 are kept
    ''' as text, so callers must convert them before doing arithmetic.
    ''' </summary>
    Structure ledrec
        <VBFixedString(5)> Dim recnum0 As String
        <VBFixedString(3)> Dim cat0 As String
        <VBFixedString(2)> Dim mon0 As String
        <VBFixedString(4)> Dim year0 As String
        <VBFixedString(2)> Dim day0 As String
        <VBFixedString(30)> Dim nam0 As String
        <VBFixedString(30)> Dim dis0 As String
        <VBFixedString(12)> Dim inv0 As String
        <VBFixedString(10)> Dim chk0 As String
        <VBFixedString(2)> Dim BANK0 As String
        <VBFixedString(1)> Dim bkrec0 As String
        <VBFixedString(12)> Dim RecTot0 As String
        <VBFixedString(12)> Dim RecPer0 As String
        <VBFixedString(12)> Dim order0 As String
        <VBFixedString(8)> Dim remit0 As String
        <VBFixedString(8)> Dim deposit0 As String
        <VBFixedString(10)> Dim tax0 As String
        <VBFixedString(6)> Dim crdate0 As String
        <VBFixedString(25)> Dim bankname0 As String
        <VBFixedString(28)> Dim branchdep0 As String
        <VBFixedString(28)> Dim accountdep0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(5)> Dim araynum0 As String
        <VBFixedString(10)> Dim reconDate0 As String
        <VBFixedString(5)> Dim AcctSuppNum0 As String
        ''' <summary>
        ''' This one-character spare brings the record to exactly 272.
        ''' </summary>
        <VBFixedString(1)> Dim spare0 As String
    End Structure

    ''' <summary>
    ''' A single 272-character string, the same width as a whole ledrec, so a record can be handled
    ''' as one raw block.
    ''' </summary>
    Structure ledrec1
        <VBFixedString(272)> Dim ledold0 As String
    End Structure

    Structure SAVESTRUCTled
        <VBFixedString(320)> Dim led0 As String
    End Structure

    ''' <summary>
    ''' Three fixed blocks with no length value declared beside them; their widths add to 570.
    ''' </summary>
    Structure newpayrun
        <VBFixedString(290)> Dim paynew10 As String
        <VBFixedString(80)> Dim paynew20 As String
        <VBFixedString(200)> Dim paynew30 As String
    End Structure


    'category file structures
    Public catln As Integer = 64
    ''' <summary>
    ''' cat0 and CATREC0 are separate variables with the same catarray layout, so filling one leaves
    ''' the other as it was.
    ''' </summary>
    Public cat0 As catarray
    ''' <summary>
    ''' 28 equals catrec0 (3) plus catnam0 (25), the first two fields of catarray.
    ''' </summary>
    Public OldCatln As Integer = 28
    Public CATREC0 As catarray
    ''' <summary>
    ''' The same 28-character width as OldCatln.
    ''' </summary>
    <VBFixedString(28)> Public fill0 As String
    ''' <summary>
    ''' bank's ten fields, 20+10+16+3+1+5+26+6+2+7, add to 96, matching this value.
    ''' </summary>
    Public bkln As Integer = 96
    Public bank0 As bank

    ''' <summary>
    ''' Widths add to 64, matching catln; sparecat0 (11) pads the end, so a new field must take its
    ''' width from there to keep 64.
    ''' </summary>
    Structure catarray
        <VBFixedString(3)> Dim catrec0 As String
        <VBFixedString(25)> Dim catnam0 As String
        <VBFixedString(3)> Dim catper0 As String
        <VBFixedString(1)> Dim catgroup0 As String
        <VBFixedString(4)> Dim Field10 As String
        <VBFixedString(4)> Dim Field20 As String
        <VBFixedString(4)> Dim Field30 As String
        <VBFixedString(4)> Dim Field40 As String
        <VBFixedString(1)> Dim tag0 As String
        <VBFixedString(2)> Dim defBank0 As String
        <VBFixedString(1)> Dim asktax0 As String
        <VBFixedString(1)> Dim askPersonal0 As String
        <VBFixedString(11)> Dim sparecat0 As String
    End Structure


    'bank file structures
    Structure bank
        <VBFixedString(20)> Dim bankname0 As String
        <VBFixedString(10)> Dim banklastchq0 As String
        <VBFixedString(16)> Dim bankactnum0 As String
        <VBFixedString(3)> Dim bankcode0 As String
        <VBFixedString(1)> Dim reconlock0 As String
        <VBFixedString(5)> Dim Expiry0 As String
        <VBFixedString(26)> Dim cardname0 As String
        <VBFixedString(6)> Dim bankuserNo0 As String
        <VBFixedString(2)> Dim bankreelNo0 As String
        <VBFixedString(7)> Dim bankBSB0 As String
    End Structure
    ''' <summary>
    ''' head's widths, 100+40+20+2+1+1+1+6+6+3+3+9, add to 192; sizes, positions and flags are
    ''' stored as text.
    ''' </summary>
    Public head0 As head

    'header file structures
    Structure head
        <VBFixedString(100)> Dim textdata0 As String
        <VBFixedString(40)> Dim fontname0 As String
        <VBFixedString(20)> Dim colorname0 As String
        <VBFixedString(2)> Dim sizenum0 As String
        <VBFixedString(1)> Dim boldtype0 As String
        <VBFixedString(1)> Dim ittype0 As String
        <VBFixedString(1)> Dim underline0 As String
        <VBFixedString(6)> Dim toppos0 As String
        <VBFixedString(6)> Dim leftpos0 As String
        <VBFixedString(3)> Dim width0 As String
        <VBFixedString(3)> Dim height0 As String
        <VBFixedString(9)> Dim spare0 As String
    End Structure

    ''' <summary>
    ''' The bound of 10 gives 11 elements, 0 through 10.
    ''' </summary>
    Public OldHEAD0(10) As oldhead
    ''' <summary>
    ''' Unlike the other layouts, this one mixes Short and Single fields, which the VB file
    ''' functions store in binary (2 and 4 bytes) rather than as text. A record therefore spans
    ''' 80+40+2+2+4×4+2 = 142 bytes.
    ''' </summary>
    Structure oldhead
        <VBFixedString(80)> Dim textdata0 As String
        <VBFixedString(40)> Dim fontname0 As String
        Dim boldtype0 As Short
        Dim ittype0 As Short
        Dim sizenum0 As Single
        Dim toppos0 As Single
        Dim leftpos0 As Single
        Dim colortext0 As Single
        Dim underline0 As Short
    End Structure
    ''' <summary>
    ''' 22 elements (0 to 21), each given a width of 15.
    ''' </summary>
    <VBFixedString(15)> Public start0(21) As String


    Public MONTHBANK0 As MONTHBANK
    'month bank structures
    Structure MONTHBANK
        ''' <summary>
        ''' The nine Int64 totals are stored in binary, 8 bytes each, 72 bytes in all; each of the
        ''' three strings below is also 72 characters wide.
        ''' </summary>
        Dim bankexptot01 As Int64
        Dim bankexptot02 As Int64
        Dim bankexptot03 As Int64
        Dim bankexptot04 As Int64
        Dim bankexptot05 As Int64
        Dim bankexptot06 As Int64
        Dim bankexptot07 As Int64
        Dim bankexptot08 As Int64
        Dim bankexptot09 As Int64
        <VBFixedString(72)> Dim BANKINCTOT0 As String
        <VBFixedString(72)> Dim BANKEXPREC0 As String
        <VBFixedString(72)> Dim BANKINCREC0 As String
    End Structure
    'stock
    <VBFixedString(14)> Public stocktot0 As String



    'credit file (ledger for creditors) - folder (file) stuff
    Structure creccord
        ''' <summary>
        ''' creccord's widths add to 256, matching credln. Its first 18 fields, through crdate0 (169
        ''' characters), sit at the same offsets as ledrec's, with SupPay0 in the place of ledrec's
        ''' bkrec0.
        ''' </summary>
        <VBFixedString(5)> Dim recnum0 As String
        <VBFixedString(3)> Dim cat0 As String
        <VBFixedString(2)> Dim mon0 As String
        <VBFixedString(4)> Dim year0 As String
        <VBFixedString(2)> Dim day0 As String
        <VBFixedString(30)> Dim nam0 As String
        <VBFixedString(30)> Dim dis0 As String
        <VBFixedString(12)> Dim inv0 As String
        <VBFixedString(10)> Dim chk0 As String
        <VBFixedString(2)> Dim BANK0 As String
        <VBFixedString(1)> Dim SupPay0 As String
        <VBFixedString(12)> Dim RecTot0 As String
        <VBFixedString(12)> Dim RecPer0 As String
        <VBFixedString(12)> Dim order0 As String
        <VBFixedString(8)> Dim remit0 As String
        <VBFixedString(8)> Dim deposit0 As String
        <VBFixedString(10)> Dim tax0 As String
        <VBFixedString(6)> Dim crdate0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(3)> Dim repeat0 As String
        <VBFixedString(5)> Dim supplier0 As String
        <VBFixedString(5)> Dim supplink0 As String
        <VBFixedString(1)> Dim AutoDDuct0 As String
        <VBFixedString(10)> Dim Age0 As String
        <VBFixedString(6)> Dim ArayRecNum0 As String
        ''' <summary>
        ''' The 56-character spare pads the record to 256.
        ''' </summary>
        <VBFixedString(56)> Dim spare0 As String
    End Structure
    Public credrec0 As creccord
    ''' <summary>
    ''' caray's cLine0 array has no bound, so it is Nothing until it is ReDimmed.
    ''' </summary>
    Public contactaray0 As caray

    Public oldcust0 As oldcust
    Structure oldcust
        ''' <summary>
        ''' 400 characters, the same width as recc0 below.
        ''' </summary>
        <VBFixedString(400)> Dim custrecOld0 As String

    End Structure
    Public credOldLn As Integer = 128 'legacy rec size
    ''' <summary>
    ''' Matches the 256-character total of creccord.
    ''' </summary>
    Public credln As Integer = 256


    'supplier file - may need more for cust file as well...
    Public supCust0 As scust
    ''' <summary>
    ''' Equal to custln and to the 464-character total of scust.
    ''' </summary>
    Public Scustln As Integer = 464
    ''' <summary>
    ''' Bound 1000 gives 1001 elements, indices 0 to 1000, each starting with default (Nothing)
    ''' strings.
    ''' </summary>
    Public suparay0(1000) As scust

    ''' <summary>
    ''' Matches cust field for field through ActType0 (448 characters). Only the last 16 differ:
    ''' scust splits them into spare0 (13), employTag0, contactNum0 and chTag0, while cust uses
    ''' spare0 (15) and chTag0. Both total 464, and chTag0 is the last character in each.
    ''' </summary>
    Structure scust
        <VBFixedString(5)> Dim custnum0 As String
        <VBFixedString(40)> Dim name0 As String
        <VBFixedString(15)> Dim first0 As String
        <VBFixedString(30)> Dim contact0 As String
        <VBFixedString(40)> Dim add0 As String
        <VBFixedString(30)> Dim city0 As String
        <VBFixedString(8)> Dim post0 As String
        <VBFixedString(14)> Dim ph0 As String
        <VBFixedString(14)> Dim fax0 As String
        <VBFixedString(14)> Dim MOB0 As String
        <VBFixedString(2)> Dim term0 As String
        <VBFixedString(16)> Dim spare10 As String
        <VBFixedString(16)> Dim code0 As String
        <VBFixedString(1)> Dim pointYN0 As String
        <VBFixedString(14)> Dim pointBAL0 As String
        <VBFixedString(6)> Dim lastinv0 As String
        <VBFixedString(10)> Dim lastdate0 As String
        <VBFixedString(1)> Dim rate0 As String
        <VBFixedString(1)> Dim md0 As String
        <VBFixedString(15)> Dim credact0 As String
        <VBFixedString(14)> Dim taxnum0 As String
        <VBFixedString(3)> Dim serday0 As String
        <VBFixedString(48)> Dim email0 As String
        <VBFixedString(5)> Dim LINK0 As String
        <VBFixedString(1)> Dim add2Tag0 As String
        <VBFixedString(40)> Dim Dadd0 As String
        <VBFixedString(30)> Dim Dcity0 As String
        <VBFixedString(8)> Dim Dpost0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(1)> Dim doc0 As String
        <VBFixedString(3)> Dim ccat0 As String
        <VBFixedString(1)> Dim ActToPay0 As String
        <VBFixedString(1)> Dim ActType0 As String
        <VBFixedString(13)> Dim spare0 As String
        <VBFixedString(1)> Dim employTag0 As String
        <VBFixedString(1)> Dim contactNum0 As String
        <VBFixedString(1)> Dim chTag0 As String
    End Structure

    'Memo file (stores a richtext box  as 256 byte records for larger note sections)
    Public memo0 As memo


    Structure memo
        ''' <summary>
        ''' One 256-character block per record.
        ''' </summary>
        <VBFixedString(256)> Dim TextMemo0 As String

    End Structure

    Public note0 As notes

    Structure notes
        ''' <summary>
        ''' A single 2000-character block per record.
        ''' </summary>
        <VBFixedString(2000)> Dim TextNotes0 As String

    End Structure

    ''' <summary>
    ''' Widths 30+25+14+14+14+48+1+1+3 add to 150 per contact line.
    ''' </summary>
    Structure contactline
        <VBFixedString(30)> Dim contactname0 As String
        <VBFixedString(25)> Dim cposition0 As String
        <VBFixedString(14)> Dim cph0 As String
        <VBFixedString(14)> Dim cfax0 As String
        <VBFixedString(14)> Dim cMOB0 As String
        <VBFixedString(48)> Dim cemail0 As String
        <VBFixedString(1)> Dim ctag0 As String
        <VBFixedString(1)> Dim ctype0 As String
        <VBFixedString(3)> Dim cSpare0 As String
    End Structure

    Structure caray
        ''' <summary>
        ''' 750 is five times the 150-character contactline; the array itself has no bound and must
        ''' be sized before use.
        ''' </summary>
        <VBFixedString(750)> Dim cLine0() As contactline
    End Structure

    ''' <summary>
    ''' Widths 25+28+28+30+17 give 128 characters.
    ''' </summary>
    Structure cbank
        <VBFixedString(25)> Dim CustBankName0 As String
        <VBFixedString(28)> Dim CustBankBranch0 As String
        <VBFixedString(28)> Dim CustBankActName0 As String
        <VBFixedString(30)> Dim description0 As String
        <VBFixedString(17)> Dim BsbCard0 As String
    End Structure

    ' customer file
    Public CustActbank0 As cbank
    Public custrec0 As cust
    <VBFixedString(400)> Public recc0 As String
    ''' <summary>
    ''' 464 is the total width of cust; newcustln (576) matches the SAVESTRUCTcust block, 112 wider.
    ''' </summary>
    Public custln As Integer = 464
    Public newcustln As Integer = 576
    Public credlimit As Integer = 0

    ''' <summary>
    ''' Widths add to 464, matching custln and Scustln.
    ''' </summary>
    Structure cust
        <VBFixedString(5)> Dim custnum0 As String
        <VBFixedString(40)> Dim name0 As String
        <VBFixedString(15)> Dim first0 As String
        <VBFixedString(30)> Dim contact0 As String
        <VBFixedString(40)> Dim add0 As String
        <VBFixedString(30)> Dim city0 As String
        <VBFixedString(8)> Dim post0 As String
        <VBFixedString(14)> Dim ph0 As String
        <VBFixedString(14)> Dim fax0 As String
        <VBFixedString(14)> Dim MOB0 As String
        <VBFixedString(2)> Dim term0 As String
        <VBFixedString(16)> Dim spare10 As String
        <VBFixedString(16)> Dim code0 As String
        <VBFixedString(1)> Dim pointYN0 As String
        <VBFixedString(14)> Dim pointBAL0 As String
        <VBFixedString(6)> Dim lastinv0 As String
        <VBFixedString(10)> Dim lastdate0 As String
        <VBFixedString(1)> Dim rate0 As String
        <VBFixedString(1)> Dim md0 As String
        <VBFixedString(15)> Dim credact0 As String
        <VBFixedString(14)> Dim taxnum0 As String
        <VBFixedString(3)> Dim serday0 As String
        <VBFixedString(48)> Dim email0 As String
        <VBFixedString(5)> Dim LINK0 As String
        <VBFixedString(1)> Dim add2Tag0 As String
        <VBFixedString(40)> Dim Dadd0 As String
        <VBFixedString(30)> Dim Dcity0 As String
        <VBFixedString(8)> Dim Dpost0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(1)> Dim doc0 As String
        <VBFixedString(3)> Dim ccat0 As String
        <VBFixedString(1)> Dim ActToPay0 As String
        <VBFixedString(1)> Dim ActType0 As String
        <VBFixedString(15)> Dim spare0 As String
        <VBFixedString(1)> Dim chTag0 As String
    End Structure
    ''' <summary>
    ''' Nothing until ReDimmed, like the other old-record arrays.
    ''' </summary>
    Public custrec10() As custrec1
    Structure custrec1
        <VBFixedString(464)> Dim custOld0 As String 'same as Scustln
    End Structure

    Public SAVESTRUCTcust0 As SAVESTRUCTcust
    ''' <summary>
    ''' A 576-character flat block, wider than the 464-character cust layout.
    ''' </summary>
    Structure SAVESTRUCTcust
        <VBFixedString(576)> Dim cust0 As String  'newcustln
    End Structure

    Public Docrec0 As docman
    ''' <summary>
    ''' Widths 10+15+100+50 add to 175, matching DocLN.
    ''' </summary>
    Structure docman
        <VBFixedString(10)> Dim recnum0 As String
        <VBFixedString(15)> Dim index0 As String
        <VBFixedString(100)> Dim docname0 As String
        <VBFixedString(50)> Dim note0 As String
    End Structure
    Public DocLN As Integer = 175


    'invoice file
    Public IvTopRec0 As InvTop
    ''' <summary>
    ''' Nothing until ReDimmed; each element is one 512-character block, the width of InvTop.
    ''' </summary>
    Public ivtoprec10() As ivtoprec1
    Structure ivtoprec1
        <VBFixedString(512)> Dim invtopold0 As String
    End Structure
    Public savestructivtop0 As SAVESTRUCTivtop
    ''' <summary>
    ''' 640 characters, 128 wider than IvTopLn's 512.
    ''' </summary>
    Structure SAVESTRUCTivtop
        <VBFixedString(640)> Dim itop0 As String
    End Structure
    Public IvTopLn As Integer = 512
    ''' <summary>
    ''' The widths of InvTop add to 512, matching IvTopLn. The invoice date is held as separate day
    ''' (2), month (2) and year (4) text. invTotal0 is 11 wide, while the other money fields are 10.
    ''' </summary>
    Structure InvTop
        <VBFixedString(5)> Dim recordnum0 As String
        <VBFixedString(1)> Dim IPre0 As String
        <VBFixedString(1)> Dim Stat0 As String
        <VBFixedString(1)> Dim printStat0 As String
        <VBFixedString(2)> Dim PageLen0 As String
        <VBFixedString(5)> Dim Page2recnum0 As String
        <VBFixedString(5)> Dim Actnum0 As String
        <VBFixedString(5)> Dim LinkedActnum0 As String
        <VBFixedString(40)> Dim name0 As String
        <VBFixedString(15)> Dim first0 As String
        <VBFixedString(30)> Dim contact0 As String
        <VBFixedString(40)> Dim add0 As String
        <VBFixedString(30)> Dim city0 As String
        <VBFixedString(8)> Dim post0 As String
        <VBFixedString(40)> Dim Dadd0 As String
        <VBFixedString(30)> Dim Dcity0 As String
        <VBFixedString(8)> Dim Dpost0 As String
        <VBFixedString(1)> Dim add2tag0 As String
        <VBFixedString(1)> Dim sentEmail0 As String
        <VBFixedString(14)> Dim ph0 As String
        <VBFixedString(14)> Dim fax0 As String
        <VBFixedString(14)> Dim MOB0 As String
        <VBFixedString(2)> Dim term0 As String
        <VBFixedString(1)> Dim rate0 As String
        <VBFixedString(1)> Dim md0 As String
        <VBFixedString(2)> Dim IDay0 As String
        <VBFixedString(2)> Dim IMonth0 As String
        <VBFixedString(4)> Dim IYear0 As String
        <VBFixedString(16)> Dim order0 As String
        <VBFixedString(16)> Dim spare10 As String
        <VBFixedString(16)> Dim code0 As String
        <VBFixedString(16)> Dim job0 As String
        <VBFixedString(14)> Dim taxnum0 As String
        <VBFixedString(8)> Dim crdate0 As String
        <VBFixedString(11)> Dim invTotal0 As String
        <VBFixedString(10)> Dim PartPaid0 As String
        <VBFixedString(10)> Dim LabourTot0 As String
        <VBFixedString(10)> Dim invtaxtot0 As String
        <VBFixedString(10)> Dim ProfitXTaxTot0 As String
        <VBFixedString(14)> Dim pointBAL0 As String
        <VBFixedString(3)> Dim Staff0 As String
        <VBFixedString(10)> Dim PaymentType0 As String
        <VBFixedString(1)> Dim locktag0 As String
        <VBFixedString(1)> Dim doctag0 As String
        <VBFixedString(1)> Dim hiretag0 As String
        <VBFixedString(5)> Dim ArayRecNum0 As String
        <VBFixedString(5)> Dim time0 As String
        <VBFixedString(5)> Dim pda0 As String
        <VBFixedString(8)> Dim Used0 As String

    End Structure
    Structure InvLine  'make array of these then just fill recs with the array item ivline
        ''' <summary>
        ''' InvLine's widths, 5+8+6+15+45+1+10+4+10+10+1+6+6+1, give 128 characters per line.
        ''' </summary>
        <VBFixedString(5)> Dim recordNum0 As String
        <VBFixedString(8)> Dim FileName0 As String
        <VBFixedString(6)> Dim Qty0 As String
        <VBFixedString(15)> Dim partnum0 As String
        <VBFixedString(45)> Dim partname0 As String
        <VBFixedString(1)> Dim Points0 As String
        <VBFixedString(10)> Dim cost0 As String
        <VBFixedString(4)> Dim tax0 As String
        <VBFixedString(10)> Dim Sell0 As String
        <VBFixedString(10)> Dim Retail0 As String
        <VBFixedString(1)> Dim TaxBeforMarkup0 As String
        <VBFixedString(6)> Dim bin0 As String
        <VBFixedString(6)> Dim linkQty0 As String
        <VBFixedString(1)> Dim spare0 As String
    End Structure
    Public IvBot10 As ivbot1
    Structure ivbot1
        ''' <summary>
        ''' 2560 is 20 InvLine records of 128; linePg10 has no bound and must be ReDimmed before
        ''' use.
        ''' </summary>
        <VBFixedString(2560)> Dim linePg10() As InvLine
    End Structure
    Public IvBot20 As ivbot2
    Structure ivbot2
        ''' <summary>
        ''' 7680 is 60 InvLine records of 128.
        ''' </summary>
        <VBFixedString(7680)> Dim linePg20() As InvLine
    End Structure
    ''' <summary>
    ''' These values equal the ivbot1 and ivbot2 block widths; a change to one needs the matching
    ''' change to the other.
    ''' </summary>
    Public IvbotLn As Integer = 2560
    Public Ivbot2Ln As Integer = 7680

    'part file record dimension
    Public AllSetup0 As AllSetup


    ''' <summary>
    ''' AllSetup's widths add to 1024, matching SUln. Its trailing spare0 (250) is the padding, so a
    ''' new field must shrink spare0 by the same amount or the total no longer matches. Every
    ''' setting, including rates and dates, is stored as text.
    ''' </summary>
    Structure AllSetup
        <VBFixedString(6)> Dim notUSED0 As String
        <VBFixedString(12)> Dim spare10 As String
        <VBFixedString(4)> Dim taxdefault0 As String
        <VBFixedString(1)> Dim TaxBeforMarkup0 As String
        <VBFixedString(1)> Dim gstaccrual0 As String
        <VBFixedString(2)> Dim startmonth0 As String
        <VBFixedString(1)> Dim DeposCashCk0 As String
        <VBFixedString(1)> Dim DeposChqCk0 As String
        <VBFixedString(1)> Dim DeposOtherCk0 As String
        <VBFixedString(3)> Dim remitNumber0 As String
        <VBFixedString(15)> Dim noNum0 As String
        <VBFixedString(15)> Dim InvCodeName0 As String
        <VBFixedString(15)> Dim InvSpareName0 As String
        <VBFixedString(15)> Dim InvOrderName0 As String
        <VBFixedString(15)> Dim InvjobName0 As String
        <VBFixedString(4)> Dim InvPerBook0 As String
        <VBFixedString(1)> Dim PointsPerDoll0 As String
        <VBFixedString(15)> Dim OrdCodeName0 As String
        <VBFixedString(15)> Dim OrdSpareName0 As String
        <VBFixedString(4)> Dim OrdPerBook0 As String
        <VBFixedString(14)> Dim MySTaxNum0 As String
        <VBFixedString(3)> Dim deletedays0 As String
        <VBFixedString(2)> Dim interval0 As String
        <VBFixedString(1)> Dim soundAlarm0 As String
        <VBFixedString(8)> Dim card1name0 As String
        <VBFixedString(8)> Dim card2name0 As String
        <VBFixedString(8)> Dim card3name0 As String
        <VBFixedString(8)> Dim card4name0 As String
        <VBFixedString(8)> Dim card5name0 As String
        <VBFixedString(3)> Dim card1cat0 As String
        <VBFixedString(3)> Dim card2cat0 As String
        <VBFixedString(3)> Dim card3cat0 As String
        <VBFixedString(3)> Dim card4cat0 As String
        <VBFixedString(3)> Dim card5cat0 As String
        <VBFixedString(3)> Dim chequecat0 As String
        <VBFixedString(3)> Dim eftposcat0 As String
        <VBFixedString(3)> Dim cashcat0 As String
        <VBFixedString(2)> Dim card1bank0 As String
        <VBFixedString(2)> Dim card2bank0 As String
        <VBFixedString(2)> Dim card3bank0 As String
        <VBFixedString(2)> Dim card4bank0 As String
        <VBFixedString(2)> Dim card5bank0 As String
        <VBFixedString(2)> Dim chequebank0 As String
        <VBFixedString(2)> Dim eftposbank0 As String
        <VBFixedString(2)> Dim cashbank0 As String
        <VBFixedString(5)> Dim custCardPre0 As String
        <VBFixedString(1)> Dim notheldList0 As String
        <VBFixedString(1)> Dim nonStockList0 As String
        <VBFixedString(1)> Dim checkA4Page0 As String
        <VBFixedString(1)> Dim payday0 As String
        <VBFixedString(10)> Dim PayRunDate0 As String
        <VBFixedString(5)> Dim SuperCon0 As String
        <VBFixedString(5)> Dim TaxCredAct0 As String
        <VBFixedString(3)> Dim TaxCatNum0 As String
        <VBFixedString(2)> Dim TaxBankNum0 As String
        <VBFixedString(18)> Dim TaxPayRef0 As String
        <VBFixedString(12)> Dim leaveAccrual0 As String
        <VBFixedString(76)> Dim BizName0 As String
        <VBFixedString(76)> Dim BizAdd0 As String
        <VBFixedString(26)> Dim Bizcity0 As String
        <VBFixedString(3)> Dim BizState0 As String
        <VBFixedString(4)> Dim BizPcode0 As String
        <VBFixedString(23)> Dim Bizcontact0 As String
        <VBFixedString(12)> Dim BizPh0 As String
        <VBFixedString(11)> Dim abnWage0 As String
        <VBFixedString(3)> Dim abnWageBranch0 As String
        <VBFixedString(6)> Dim FBTGrossup0 As String
        <VBFixedString(6)> Dim FBTfreeMin0 As String
        ''' <summary>
        ''' A single 200-character block in the middle of the record.
        ''' </summary>
        <VBFixedString(200)> Dim bankdate0 As String
        <VBFixedString(5)> Dim LeaveLoadingThreshold0 As String
        <VBFixedString(1)> Dim chDatePrice0 As String
        <VBFixedString(1)> Dim chDateQTY0 As String
        <VBFixedString(1)> Dim NoStock0 As String
        <VBFixedString(1)> Dim SendWageTax0 As String
        <VBFixedString(1)> Dim SendWageNet0 As String
        <VBFixedString(1)> Dim SendWageSuper0 As String
        <VBFixedString(1)> Dim SendWageAdj0 As String
        <VBFixedString(4)> Dim sparew0 As String
        <VBFixedString(1)> Dim backupFold0 As String
        <VBFixedString(1)> Dim AllDaytake0 As String
        ''' <summary>
        ''' Brings AllSetup to exactly 1024.
        ''' </summary>
        <VBFixedString(250)> Dim spare0 As String

    End Structure
    Public SUln As Integer = 1024

    ''' <summary>
    ''' partln is the only record length here declared Const; the others are variables that can
    ''' change at run time.
    ''' </summary>
    Public Const partln As Integer = 416
    Public savestruct0 As SAVESTRUCT
    Public partrec0 As Partrec
    ''' <summary>
    ''' Partrec's widths add to 416, matching partln; prices appear twice (buy0…Retail0 and
    ''' buy20…Retail20), each 10 characters as text.
    ''' </summary>
    Structure Partrec
        <VBFixedString(5)> Dim recordNum0 As String
        <VBFixedString(15)> Dim groupNam0 As String
        <VBFixedString(15)> Dim partnum0 As String
        <VBFixedString(45)> Dim partname0 As String
        <VBFixedString(20)> Dim catalogNum0 As String
        <VBFixedString(15)> Dim LinkPartNum0 As String
        <VBFixedString(6)> Dim LinkPartQut0 As String
        <VBFixedString(5)> Dim LinkPartrecnum0 As String
        <VBFixedString(1)> Dim minstk0 As String
        <VBFixedString(1)> Dim Points0 As String
        <VBFixedString(1)> Dim Musthave0 As String
        <VBFixedString(1)> Dim Build0 As String
        <VBFixedString(1)> Dim AskQut0 As String
        <VBFixedString(1)> Dim AskPrice0 As String
        <VBFixedString(1)> Dim AskDiscount0 As String
        <VBFixedString(1)> Dim AskCostAt0 As String
        <VBFixedString(10)> Dim buy0 As String
        <VBFixedString(10)> Dim cost0 As String
        <VBFixedString(4)> Dim tax0 As String
        <VBFixedString(10)> Dim wholeSale0 As String
        <VBFixedString(10)> Dim Bulk0 As String
        <VBFixedString(10)> Dim Trade0 As String
        <VBFixedString(10)> Dim Retail0 As String
        <VBFixedString(3)> Dim RollBackCode0 As String
        <VBFixedString(1)> Dim RBPoints0 As String
        <VBFixedString(10)> Dim buy20 As String
        <VBFixedString(10)> Dim cost20 As String
        <VBFixedString(10)> Dim wholeSale20 As String
        <VBFixedString(10)> Dim bulk20 As String
        <VBFixedString(10)> Dim Trade20 As String
        <VBFixedString(10)> Dim Retail20 As String
        <VBFixedString(6)> Dim PerPack0 As String
        <VBFixedString(6)> Dim NormHeld0 As String
        <VBFixedString(6)> Dim ReOrderAt0 As String
        <VBFixedString(8)> Dim Stock0 As String
        <VBFixedString(6)> Dim OnOrder0 As String
        <VBFixedString(5)> Dim PartDate0 As String
        <VBFixedString(5)> Dim SuppAct0 As String
        <VBFixedString(1)> Dim AddValInStock0 As String
        <VBFixedString(1)> Dim TaxBeforMarkup0 As String
        <VBFixedString(3)> Dim categoryNum0 As String
        <VBFixedString(1)> Dim TempTag0 As String
        <VBFixedString(1)> Dim NoPrint0 As String
        <VBFixedString(1)> Dim Documents0 As String
        <VBFixedString(35)> Dim partpict0 As String
        <VBFixedString(6)> Dim bin0 As String
        <VBFixedString(1)> Dim Hire0 As String
        <VBFixedString(6)> Dim backord0 As String
        <VBFixedString(6)> Dim oldStock0 As String
        <VBFixedString(50)> Dim partnote0 As String
    End Structure

    'part max record size ok
    Public partrec10() As Partrec1
    Structure Partrec1
        ''' <summary>
        ''' One raw 416-character block, the full width of Partrec.
        ''' </summary>
        <VBFixedString(416)> Dim partold0 As String
    End Structure
    Structure SAVESTRUCT
        <VBFixedString(448)> Dim Prec0 As String 'partln + 32
    End Structure

    Public salefileRec0 As salefile
    Structure salefile
        ''' <summary>
        ''' 624 is 13 salerec entries of 48 (four 12-character amounts); salesmonth0 has no bound
        ''' and must be sized before use.
        ''' </summary>
        <VBFixedString(624)> Dim salesmonth0() As salerec
    End Structure
    Structure salerec
        <VBFixedString(12)> Dim partcost0 As String
        <VBFixedString(12)> Dim partSoldEx0 As String
        <VBFixedString(12)> Dim partsold0 As String
        <VBFixedString(12)> Dim partsoldQut0 As String
    End Structure
    ''' <summary>
    ''' Matches the salefile block width.
    ''' </summary>
    Public saleLn As Integer = 624
    Public Utilfile0 As Utilfil
    Public utln As Integer = 1275
    ''' <summary>
    ''' Holds ten name/path pairs (25 and 100 characters each), in two runs of five with
    ''' memoCompanyNum0 and CompanyNum0 between them.
    ''' </summary>
    Structure Utilfil
        <VBFixedString(1)> Dim EmgNum0 As String
        <VBFixedString(15)> Dim serialNum0 As String
        <VBFixedString(2)> Dim ComputerNum0 As String
        <VBFixedString(1)> Dim OLDCompanyNum0 As String
        <VBFixedString(1)> Dim windowsXP0 As String
        <VBFixedString(25)> Dim Bname10 As String
        <VBFixedString(100)> Dim Bpath10 As String
        <VBFixedString(25)> Dim Bname20 As String
        <VBFixedString(100)> Dim Bpath20 As String
        <VBFixedString(25)> Dim Bname30 As String
        <VBFixedString(100)> Dim Bpath30 As String
        <VBFixedString(25)> Dim Bname40 As String
        <VBFixedString(100)> Dim Bpath40 As String
        <VBFixedString(25)> Dim Bname50 As String
        <VBFixedString(100)> Dim Bpath50 As String
        <VBFixedString(2)> Dim memoCompanyNum0 As String 'no longer used... keep anyway
        <VBFixedString(2)> Dim CompanyNum0 As String
        <VBFixedString(25)> Dim Bname60 As String
        <VBFixedString(100)> Dim Bpath60 As String
        <VBFixedString(25)> Dim Bname70 As String
        <VBFixedString(100)> Dim Bpath70 As String
        <VBFixedString(25)> Dim Bname80 As String
        <VBFixedString(100)> Dim Bpath80 As String
        <VBFixedString(25)> Dim Bname90 As String
        <VBFixedString(100)> Dim Bpath90 As String
        <VBFixedString(25)> Dim Bname100 As String
        <VBFixedString(100)> Dim Bpath100 As String
    End Structure
    Public pinSetup0 As pinSetup
    ''' <summary>
    ''' pinSetup's widths add to 250, matching this value.
    ''' </summary>
    Public pinsetupln As Integer = 250
    ''' <summary>
    ''' The first 19 fields are 4-character pins (76 characters), followed by mail, port and display
    ''' settings and 13 one-character check flags.
    ''' </summary>
    Structure pinSetup
        <VBFixedString(4)> Dim pinMaster0 As String
        <VBFixedString(4)> Dim pinBackup0 As String
        <VBFixedString(4)> Dim pinUNins0 As String
        <VBFixedString(4)> Dim pinPhone0 As String
        <VBFixedString(4)> Dim pinDiary0 As String
        <VBFixedString(4)> Dim pinPrice0 As String
        <VBFixedString(4)> Dim pinOrder0 As String
        <VBFixedString(4)> Dim pinCredit0 As String
        <VBFixedString(4)> Dim pinPoint0 As String
        <VBFixedString(4)> Dim pinLedger0 As String
        <VBFixedString(4)> Dim pinInvoice0 As String
        <VBFixedString(4)> Dim pinChangeiv0 As String
        <VBFixedString(4)> Dim pinRemote0 As String
        <VBFixedString(4)> Dim pinChangeOrd0 As String
        <VBFixedString(4)> Dim pinChangePos0 As String
        <VBFixedString(4)> Dim pinChangeSk0 As String
        <VBFixedString(4)> Dim pinArchive0 As String
        <VBFixedString(4)> Dim pinPosSetup0 As String
        <VBFixedString(4)> Dim pinwages0 As String
        <VBFixedString(1)> Dim SSL0 As String
        <VBFixedString(3)> Dim port0 As String
        <VBFixedString(12)> Dim smtpPassword0 As String
        <VBFixedString(40)> Dim EmailAdd0 As String
        <VBFixedString(1)> Dim useOutlook0 As String
        <VBFixedString(2)> Dim user0 As String
        <VBFixedString(1)> Dim catsort0 As String
        <VBFixedString(4)> Dim PhComPort0 As String
        <VBFixedString(6)> Dim PhBaudRate0 As String
        <VBFixedString(40)> Dim smtpUser0 As String
        <VBFixedString(1)> Dim GetContacts0 As String
        <VBFixedString(50)> Dim EmailSMTP0 As String
        <VBFixedString(1)> Dim AcctCk0 As String
        <VBFixedString(1)> Dim NameCk0 As String
        <VBFixedString(1)> Dim InvoiceCk0 As String
        <VBFixedString(1)> Dim chekCk0 As String
        <VBFixedString(1)> Dim DesCk0 As String
        <VBFixedString(1)> Dim OrderCk0 As String
        <VBFixedString(1)> Dim RemitCk0 As String
        <VBFixedString(1)> Dim DepositCk0 As String
        <VBFixedString(1)> Dim bknamCk0 As String
        <VBFixedString(1)> Dim AccNamCk0 As String
        <VBFixedString(1)> Dim BranchCk0 As String
        <VBFixedString(1)> Dim MaxList0 As String
        <VBFixedString(1)> Dim Maxheight0 As String
    End Structure

    ''' <summary>
    ''' Matches posCompSetup's total width of 2048.
    ''' </summary>
    Public posCompSetupln As Integer = 2048
    Public posCompSetup0 As posCompSetup
    ''' <summary>
    ''' Almost every setting is one character of text; the printer, drawer and pole ports and baud
    ''' rates are kept as 4- and 6-character text. The widths add to 2048.
    ''' </summary>
    Structure posCompSetup
        <VBFixedString(3)> Dim TOPaline0 As String
        <VBFixedString(3)> Dim LEFTaline0 As String
        <VBFixedString(1)> Dim findName0 As String
        <VBFixedString(1)> Dim findFirstName0 As String
        <VBFixedString(1)> Dim findAddress0 As String
        <VBFixedString(1)> Dim findCity0 As String
        <VBFixedString(1)> Dim findPostCode0 As String
        <VBFixedString(1)> Dim findPhone0 As String
        <VBFixedString(1)> Dim findContact0 As String
        <VBFixedString(1)> Dim findSpare0 As String
        <VBFixedString(1)> Dim findCode0 As String
        <VBFixedString(1)> Dim findmob0 As String
        <VBFixedString(1)> Dim findemail0 As String
        <VBFixedString(1)> Dim GST0 As String
        <VBFixedString(1)> Dim autotax0 As String
        <VBFixedString(1)> Dim round0 As String
        <VBFixedString(1)> Dim Calc4Dec0 As String
        <VBFixedString(60)> Dim invnote10 As String
        <VBFixedString(60)> Dim invnote20 As String
        <VBFixedString(60)> Dim notPaidNote0 As String
        <VBFixedString(60)> Dim LaybuyNote0 As String
        <VBFixedString(60)> Dim HireNote0 As String
        <VBFixedString(60)> Dim paidNote0 As String
        <VBFixedString(3)> Dim incat0 As String
        <VBFixedString(2)> Dim inbank0 As String
        <VBFixedString(1)> Dim printLhead0 As String
        <VBFixedString(1)> Dim printBox0 As String
        <VBFixedString(1)> Dim blueBox0 As String
        <VBFixedString(1)> Dim Printretail0 As String
        <VBFixedString(1)> Dim printExTax0 As String
        <VBFixedString(1)> Dim printNoPart0 As String
        <VBFixedString(1)> Dim ColumnPart0 As String
        <VBFixedString(1)> Dim AskAmounts0 As String
        <VBFixedString(1)> Dim InvStatement0 As String
        <VBFixedString(1)> Dim InvLayout0 As String
        <VBFixedString(1)> Dim IxTwo0 As String
        <VBFixedString(8)> Dim PartFileName0 As String
        <VBFixedString(1)> Dim Isoundoff0 As String
        <VBFixedString(1)> Dim IAskQut0 As String
        <VBFixedString(1)> Dim IAskPrice0 As String
        <VBFixedString(1)> Dim IAskDis0 As String
        <VBFixedString(1)> Dim DontCollate0 As String
        <VBFixedString(1)> Dim findreturn0 As String
        <VBFixedString(1)> Dim findpartnum0 As String
        <VBFixedString(1)> Dim findpartdes0 As String
        <VBFixedString(1)> Dim findpartcatalog0 As String
        <VBFixedString(1)> Dim findpartgroup0 As String
        <VBFixedString(1)> Dim findpartnote0 As String
        <VBFixedString(30)> Dim condition0 As String
        <VBFixedString(1)> Dim condPrn0 As String
        <VBFixedString(1)> Dim PrintTaxPrice0 As String
        <VBFixedString(1)> Dim Alwaysprint0 As String
        <VBFixedString(1)> Dim Ihotkeyshow0 As String
        <VBFixedString(1)> Dim AskOrderNo0 As String
        <VBFixedString(1)> Dim IDockPrint0 As String
        <VBFixedString(1)> Dim IDocketBrand0 As String
        <VBFixedString(4)> Dim IDocketPort0 As String
        <VBFixedString(6)> Dim IDocketBaud0 As String
        <VBFixedString(1)> Dim IDCuter0 As String
        <VBFixedString(1)> Dim IDrawPrint0 As String
        <VBFixedString(4)> Dim IDrawPort0 As String
        <VBFixedString(6)> Dim IDrawBaud0 As String
        <VBFixedString(1)> Dim IusePrinterOpt0 As String
        <VBFixedString(2)> Dim docLines0 As String
        <VBFixedString(40)> Dim docketName0 As String
        <VBFixedString(4)> Dim IDPictSize0 As String
        <VBFixedString(2)> Dim DocketWD0 As String
        <VBFixedString(1)> Dim poleOn0 As String
        <VBFixedString(4)> Dim polePort0 As String
        <VBFixedString(6)> Dim poleBaud0 As String
        <VBFixedString(1)> Dim StopDrawCards0 As String
        <VBFixedString(1)> Dim itemsOnPole0 As String
        <VBFixedString(1)> Dim poleType0 As String
        <VBFixedString(52)> Dim poleMess0 As String
        <VBFixedString(1)> Dim StaffLocked0 As String
        <VBFixedString(1)> Dim StaffAsk0 As String
        <VBFixedString(1)> Dim CustomerAsk0 As String
        <VBFixedString(1)> Dim ivprefix0 As String
        <VBFixedString(1)> Dim logByInv0 As String
        <VBFixedString(1)> Dim KeepDaysTakings0 As String
        <VBFixedString(1)> Dim KeepArchives0 As String
        <VBFixedString(1)> Dim AskchequeNo0 As String
        <VBFixedString(1)> Dim AllToInvoicing0 As String
        <VBFixedString(1)> Dim MustHave8days0 As String
        <VBFixedString(1)> Dim Printlaybyx20 As String
        <VBFixedString(1)> Dim listbooktype0 As String
        <VBFixedString(1)> Dim Customerlistshow0 As String
        <VBFixedString(1)> Dim showcost0 As String
        <VBFixedString(1)> Dim ArchPinLock0 As String
        <VBFixedString(1)> Dim smallreceipt0 As String
        <VBFixedString(1)> Dim OrderOnlyUnpaid0 As String
        <VBFixedString(1)> Dim listunpaidCk0 As String
        <VBFixedString(1)> Dim QCashCk0 As String
        <VBFixedString(1)> Dim CashOutCk0 As String
        <VBFixedString(1)> Dim AddAndPhSet0 As String
        <VBFixedString(1)> Dim hidelayby0 As String
        <VBFixedString(10)> Dim TillFloat0 As String
        <VBFixedString(10)> Dim DayCash0 As String
        <VBFixedString(1)> Dim dontShowOutStanding0 As String
        <VBFixedString(1)> Dim printunitwithTax0 As String
        <VBFixedString(1)> Dim pricePinLock0 As String
        <VBFixedString(1)> Dim dissPinLock0 As String
        <VBFixedString(1)> Dim editPinLock0 As String
        <VBFixedString(1)> Dim hotPinLock0 As String
        <VBFixedString(1)> Dim totPinLock0 As String
        <VBFixedString(1)> Dim LineDiscountShow0 As String
        <VBFixedString(4)> Dim spare4_0 As String
        <VBFixedString(1)> Dim buildAskQty0 As String
        <VBFixedString(1)> Dim PrintAccountx20 As String
        <VBFixedString(1)> Dim AlwaysPrintAccount0 As String
        <VBFixedString(1)> Dim chkbutOpt0 As String
        <VBFixedString(1)> Dim usertypeIn0 As String
        <VBFixedString(1)> Dim Sign40 As String
        <VBFixedString(1)> Dim ScrNo0 As String
        <VBFixedString(3)> Dim SBPrefix0 As String
        <VBFixedString(2)> Dim SBPartStart0 As String
        <VBFixedString(2)> Dim SBPartEnd0 As String
        <VBFixedString(2)> Dim SBPriceStart0 As String
        <VBFixedString(2)> Dim SBPriceEnd0 As String
        ''' <summary>
        ''' The 1386-character spare pads the record to 2048, so a new field must come out of it.
        ''' </summary>
        <VBFixedString(1386)> Dim spare0 As String

    End Structure


    Public User0 As User
    Public Userln As Integer = 70

    ''' <summary>
    ''' Widths 2+14+50+4 add to 70, matching Userln.
    ''' </summary>
    Structure User
        <VBFixedString(2)> Dim userNum0 As String
        <VBFixedString(14)> Dim username0 As String
        <VBFixedString(50)> Dim userEmail0 As String
        <VBFixedString(4)> Dim userpin0 As String
    End Structure

    Public postopnew0 As postopnew

    Structure postopnew
        ''' <summary>
        ''' One 350-character block with no inner fields.
        ''' </summary>
        <VBFixedString(350)> Dim data0 As String
    End Structure

    ''' <summary>
    ''' Returns textdata with its first character and every character after a space, full stop or
    ''' comma made upper case, and with one space always appended. When lower is 1 the text is
    ''' lower-cased first, so "JOHN SMITH" comes back as "John Smith "; any other value keeps the
    ''' existing case, so "mcDONALD" comes back as "McDONALD ".
    ''' </summary>
    Public Function BCaseF(ByVal textdata As String, ByVal lower As Integer) As String
        If lower = 1 Then textdata = LCase(textdata)
        ' Text with fewer than two non-blank characters skips the loop: "a" becomes "A " and an
        ' empty string becomes a single space.
        If Trim(textdata).Length < 2 Then
            ' The whole string is upper-cased here, including any surrounding spaces, which are
            ' kept: "  a" returns "  A ".
            textdata = UCase(textdata & " ")
            Return textdata
        Else
            ' The Mid statement overwrites characters in place without changing the string's
            ' length, so the loop bounds stay valid.
            Mid(textdata, 1, 1) = UCase(Mid(textdata, 1, 1))
            Dim a As Integer
            For a = 2 To Len(textdata)
                ' Each character is tested against the one before it, so "smith,jr.x" becomes
                ' "Smith,Jr.X"; every Or operand is evaluated, which is harmless here.
                If Mid(textdata, a - 1, 1) = " " Or Mid(textdata, a - 1, 1) = "." Or Mid(textdata, a - 1, 1) = "," Then Mid(textdata, a, 1) = UCase(Mid(textdata, a, 1))
            Next
            ' The trailing space is added in both branches, so callers always get a result one
            ' character longer than the input.
            Return textdata & " "
        End If
    End Function

    ''' <summary>
    ''' Works out the tax year from the current month and firstmonth, and writes datemonth,
    ''' dateyear, lastmonth and taxyear for other code to read.
    ''' </summary>
    Public Sub TaxYearSet()
        ' Str puts a leading space before positive numbers, so LTrim removes it, then a "0" is
        ' prefixed and the right two characters are kept: month 3 gives "03", month 11 gives "011"
        ' and then "11".
        datemonth = Right("0" & LTrim(Str(Month(Now))), 2)
        ' Str's leading space is skipped by starting Mid at position 2, which leaves the
        ' four-digit year.
        dateyear = Mid(Str(Year(Now)), 2, 4)
        ' lastmonth is the month before firstmonth. firstmonth = 7 gives 6. With firstmonth left
        ' at 0, lastmonth becomes -1, so every month takes the next-year branch.
        lastmonth = firstmonth - 1
        ' firstmonth = 1 wraps to 12, and since no month exceeds 12, taxyear then always equals
        ' the current year.
        If lastmonth = 0 Then lastmonth = 12
        ' Months after lastmonth belong to the tax year that ends next calendar year. With
        ' firstmonth = 7, month 8 is greater than 6 and takes the year-plus-one branch, while
        ' month 6 keeps the current year.
        If Val(datemonth) > lastmonth Then
            ' Trim removes the leading space that Str adds to the incremented year.
            taxyear = Trim(Str(Val(dateyear) + 1))
        Else
            taxyear = Trim(dateyear)
        End If
    End Sub
End Module
