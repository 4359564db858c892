' Converts data files from an older fixed-width layout into the record files the program now uses,
' and reads a few single setup records. Most import routines read a source file one character at a
' time, turn characters outside an allowed set into spaces, and cut the stream into records of a
' fixed length. They skip the first record and write fields taken from fixed columns into a
' random-access file opened on a shared VB file number. Shared module values carry the state:
' NetPath and frompath give folders, buffers such as ledrec0 or IvTopRec0 are filled and written,
' counta drives the progress label on importForm, and suparay0 is filled by suppFiles for
' credFiles to read. Locked-file errors retry in place with Resume; other errors close the files
' and show a message.
Option Explicit On
Module RWmod
    Public bizName As String
    ''' <summary>
    ''' Lookup string for upRec's ledger conversion: a character's 1-based position becomes its
    ''' number, so "a" gives 1, "z" gives 26, and "1" to "5" give 27 to 31.
    ''' </summary>
    Public numberstr As String = "abcdefghijklmnopqrstuvwxyz12345"
    Public winxp As Integer
    ''' <summary>
    ''' Reads one setup record from a file opened by the exact path given, with no folder prefix.
    ''' endi returns the record count, which is the file length divided by the record length ln and
    ''' rounded, so a 1000-byte file with ln 300 gives 3. typ 2 reads record rcnum into Utilfile0
    ''' and typ 6 into AllSetup0; any other typ only counts. On a failure that is not a lock, endi
    ''' becomes 0 and a message names the file.
    ''' </summary>
    Public Sub loadNoPath(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal typ As Integer, ByVal ln As Integer)

        On Error GoTo LoadErr

        ' File number 1 is also used by most other routines here, so these calls must not overlap.
        ' The file is opened locked against other readers and writers.
        FileOpen(1, openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Val(Format(LOF(1) / ln, "0"))


        If typ = 2 Then FileGet(1, Utilfile0, rcnum)
        If typ = 6 Then FileGet(1, AllSetup0, rcnum)
        ' File 1 is closed before returning so the next routine can open that number again.
        FileClose(1)
        Exit Sub
LoadErr:
        ' Errors 70 and 75 are the runtime's permission-denied and path/file-access errors, which
        ' a file held elsewhere raises. The counting loop only passes time before the prompt.
        ' Retry makes Resume run the failing statement again, and Cancel closes every open file
        ' and ends the program.
        If Err.Number = 70 Or Err.Number = 75 Then ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            If MsgBox(openname & " Did not open check new BizzWizz folder" & vbCr & "is not read only or not shared !" & vbCr & " Error " & Str(Err.Number) & " - " & Err.Description, vbRetryCancel) = MsgBoxResult.Cancel Then
                Reset()
                Application.Exit()
                End
            End If
            Resume
        End If
        ' For any other error, file 1 is closed and the count is zeroed so the caller sees no
        ' records.
        FileClose(1)
        endi = 0
        Dim ERrs As String
        ERrs = openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description
        MsgBox(ERrs)
    End Sub
    ''' <summary>
    ''' Fills a list box with the bare names of the files directly inside frompath1 that match
    ''' pattern; subfolders are not searched. The list is cleared first unless dontclearlist is 1.
    ''' An error shows a prompt: Cancel exits the application, and OK continues with the statement
    ''' after the one that failed.
    ''' </summary>
    Public Sub FileFillList(listtofill As ListBox, frompath1 As String, pattern As String, Optional dontclearlist As Integer = 0)
        Dim name As String
        Dim pos As Integer
        On Error GoTo ErrorDir  ' on error find out what is wrong and continue
        If dontclearlist = 1 Then
        Else
            listtofill.Items.Clear()
        End If
        For Each foundFile As String In My.Computer.FileSystem.GetFiles( _
                                frompath1, Microsoft.VisualBasic. _
                                FileIO.SearchOption.SearchTopLevelOnly)

            ' LastIndexOf gives a 0-based index, and the +2 turns it into the 1-based start after
            ' the host's path separator. "C:\Data\A.DAT" gives 9, and Mid returns "A.DAT".
            pos = foundFile.LastIndexOf(IO.Path.DirectorySeparatorChar) + 2
            ' Names match the pattern case-blind, and "*.*" matches every name, as on Windows.
            If LCase(Mid(foundFile, pos)) Like LCase(Replace(pattern, "*.*", "*")) Then listtofill.Items.Add(Mid(foundFile, pos))
        Next foundFile
        ' Refresh and DoEvents let the list repaint with the new entries before control returns to
        ' the caller.
        listtofill.Refresh()
        Application.DoEvents()
        Exit Sub
ErrorDir:
        If MsgBox(" Error in file list load " & vbCr & Trim(name) & vbCr & Err.Description & vbCr & "Cancel will end program !", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.Critical) = MsgBoxResult.Cancel Then
            Application.Exit()
        End If
        Resume Next
    End Sub
    ''' <summary>
    ''' Works like loadNoPath, but the name is taken relative to NetPath and only error 70 is
    ''' treated as a lock. typ 17 reads record rcnum into posCompSetup0, replaces its spare field
    ''' with 1388 spaces and writes it back, so this call changes the file. typ 26 only reads
    ''' pinSetup0.
    ''' </summary>
    Public Sub loadone(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal typ As Integer, ByVal ln As Integer)

        On Error GoTo LoadErr

        FileOpen(1, NetPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        ' The rounded count is text converted to the Integer endi, so 1000 bytes with ln 300 gives
        ' "3" and then 3.
        endi = Format(LOF(1) / ln, "0")


        If typ = 17 Then
            FileGet(1, posCompSetup0, rcnum)
            posCompSetup0.spare0 = Space(1388)
            ' Writing back to the same rcnum replaces the stored record, so the blanked spare
            ' field reaches the file.
            FilePut(1, posCompSetup0, rcnum)
        End If
        If typ = 26 Then FileGet(1, pinSetup0, rcnum)
        FileClose(1)
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            If MsgBox(openname & " Did not open check new BizzWizz folder" & vbCr & "is not read only or not shared !" & vbCr & " Error " & Str(Err.Number) & " - " & Err.Description, vbRetryCancel) = MsgBoxResult.Cancel Then
                Reset()
                Application.Exit()
                End
            End If
            Resume
        End If
        FileClose(1)
        endi = 0
        Dim ERrs As String
        ERrs = openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description
        MsgBox(ERrs)
    End Sub
    ''' <summary>
    ''' Copies openname to temp.tmp in the current folder and rewrites record 1 of the copy so that
    ''' only its first five characters survive, behind a leading space and blank padding. The
    ''' original file is not changed. loadstocktots reads the copy afterwards and deletes it.
    ''' </summary>
    Public Sub SetFileStart(ByVal openname As String, ByVal ln As Integer)
        On Error Resume Next  ' Force If they do now exist no problem
        ' Any old temp.tmp is removed first, and errors are ignored so a missing file does not
        ' stop the routine.
        Kill("temp.tmp")
        On Error GoTo LoadErr1  ' on error find out what is wrong and fix it

        FileCopy(openname, "temp.tmp")
        ' The first five characters are read through a separate stream opened on the copy.
        Dim file2 As New System.IO.FileStream("temp.tmp", System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, ln)
        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars1(5) As Char
        rub1.ReadBlock(chars1, 0, 5)
        rub1 = Nothing
        ' The stream is closed before the random open on the same file, which asks for exclusive
        ' locking.
        If file2 IsNot Nothing Then file2.Close()

        FileOpen(1, "temp.tmp", OpenMode.Random, , OpenShare.LockReadWrite, ln)


        ' The text is one space followed by the five saved characters padded to ln-3, so ln-2
        ' characters in all. With ln 100 that is a space, five characters and 92 spaces, written
        ' as record 1.
        Rub = " " & Mid(New String(chars1), 1, 5).PadRight(ln - 3)
        FilePut(1, Rub, 1)

        FileClose(1)
        Exit Sub
LoadErr1:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            If MsgBox(openname & " Did not open check new BizzWizz folder" & vbCr & "is not read only or not shared !" & vbCr & " Error " & Str(Err.Number) & " - " & Err.Description, vbRetryCancel) = MsgBoxResult.Cancel Then
                Reset()
                Application.Exit()
                End
            End If
            Resume
        End If
        ' file2 is declared on the main path and is Nothing if the error came before it was
        ' created, so the close runs only when the stream exists.
        If file2 IsNot Nothing Then file2.Close()
        FileClose(1)
        Dim ERrs As String
        ERrs = openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description
        MsgBox(ERrs)

        ' The temporary copy is deleted on the error path as well, and any failure to delete is
        ' ignored.
        On Error Resume Next  ' Force If they do now exist no problem
        Kill("temp.tmp")
    End Sub
    ''' <summary>
    ''' Imports ledger entries: fromname is read as records of fln characters, and each accepted one
    ''' is written as ledrec0 to ToName, which is opened with record length Tln. The first record is
    ''' skipped. A record is accepted only when its category at columns 5-6 and its month at 7-8 are
    ''' both above zero, so blank or heading lines are dropped. Accepted records are numbered 1, 2,
    ''' 3 in order.
    ''' </summary>
    Public Sub LOADFiles(ByVal fromname As String, ByVal ToName As String, ByVal fln As Integer, ByVal Tln As Integer)

        Dim jj1, j1 As Long
        Dim H1 As Integer
        Dim datumname As String


        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        importForm.FileListBox.Refresh()
        jj1 = 1
        ' The stream is opened with a one-byte buffer and read one character per pass; the loop
        ' runs once for each byte of file length.
        Dim file2 As New System.IO.FileStream(fromname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        jj1 = file2.Length
        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars(0) As Char
        Dim reccnt As Integer = 0
        H1 = 0
        ' CNT counts the characters of the current record and datumname collects them. When CNT
        ' reaches fln, the record is complete and both are reset.
        CNT = 0
        datumname = ""
        For j1 = 1 To jj1
            rub1.ReadBlock(chars, 0, 1)
            ' A character outside the allowed set becomes a space rather than being dropped. Every
            ' record therefore keeps exactly fln characters, and the fixed column positions used
            ' below stay aligned.
            If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~" & Chr(34), UCase(Mid(New String(chars), 1, 1)))) = 0 Then
                datumname = datumname & " "
            Else
                datumname = datumname & Mid(New String(chars), 1, 1)
                H = Asc(Mid(New String(chars), 1, 1))
            End If
            CNT = CNT + 1
            ' H1 counts completed records, including the skipped first one.
            If CNT = fln Then
                H1 = H1 + 1
                ' counta is a module-wide counter that refreshes importForm's label once every 100
                ' records. DoEvents lets the form repaint during a long import.
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = H1.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If


                If H1 > 1 And Val(Mid(datumname, 5, 2)) > 0 And Val(Mid(datumname, 7, 2)) > 0 Then
                    reccnt = reccnt + 1
                    ' recnum0 is the count of accepted records as five digits, so the 12th kept
                    ' record is "00012". The same count is used as the target record position.
                    ledrec0.recnum0 = Format(reccnt, "00000")
                    J = Val(Mid(datumname, 5, 2))
                    ' Source categories from 70 up are moved up by 31, so 69 stays 69, 70 becomes
                    ' 101 and 75 becomes 106. The J > 100 test further down relies on this shift.
                    If J > 69 Then J = J + 31
                    ledrec0.cat0 = Format(J, "000")
                    ledrec0.mon0 = Mid(datumname, 7, 2)
                    ' The year is taken from columns 110-113.
                    ledrec0.year0 = Mid(datumname, 110, 4)
                    ' A year below 1990 is replaced by the four characters just before the last
                    ' dot of ToName. In "X2005.DAT" the dot is at 0-based index 5, so Mid starts
                    ' at 2 and returns "2005".
                    If Val(ledrec0.year0) < 1990 Then ledrec0.year0 = Mid(ToName, ToName.LastIndexOf(".") - 3, 4)
                    ledrec0.day0 = Format(Val(Mid(datumname, 9, 2)), "00")
                    ledrec0.nam0 = BCaseF(Mid(datumname, 11, 30), 1)
                    ledrec0.dis0 = Space(30)  '  there is no desc in this file
                    ledrec0.inv0 = Mid(datumname, 41, 8)
                    ledrec0.chk0 = Mid(datumname, 49, 10)
                    ' The one-digit bank number becomes two digits, so "3" gives "03" and a blank
                    ' gives "00".
                    ledrec0.BANK0 = Format(Val(Mid(datumname, 59, 1)), "00")
                    ' A "Y" in column 60 sets bkrec0 to "1"; any other character gives "0".
                    If Mid(datumname, 60, 1) = "Y" Then
                        ledrec0.bkrec0 = "1"
                    Else
                        ledrec0.bkrec0 = "0"
                    End If
                    ' Amounts get a leading space, at least seven zero-padded whole digits and two
                    ' decimals, so 1234.5 becomes " 0001234.50".
                    ledrec0.RecTot0 = Format(Val(Mid(datumname, 61, 12)), " #0000000.00")
                    ledrec0.RecPer0 = Format(Val(Mid(datumname, 73, 12)), " #0000000.00")
                    ledrec0.order0 = Mid(datumname, 85, 8)

                    ledrec0.remit0 = "        " '  no remit in this file
                    ' Only categories above 100, which are the shifted source codes 70 and up,
                    ' copy columns 85-92 into deposit0. All others get eight spaces. Columns 85-92
                    ' also feed order0 above.
                    If J > 100 Then   ' calculate if sale or purch
                        ledrec0.deposit0 = Mid(datumname, 85, 8)
                    Else
                        ledrec0.deposit0 = "        "
                    End If
                    ' Tax uses five whole digits, so 12.3 becomes " 00012.30".
                    ledrec0.tax0 = Format(Val(Mid(datumname, 94, 10)), " #00000.00")
                    ledrec0.crdate0 = Mid(datumname, 104, 6)
                    ledrec0.bankname0 = "        " '  Blank one rec each file
                    ledrec0.branchdep0 = "        " '  Blank one rec each file
                    ledrec0.accountdep0 = "        " '  Blank one rec each file

                    ledrec0.araynum0 = Format(0, "00000")
                    ledrec0.reconDate0 = Space(10)
                    ledrec0.AcctSuppNum0 = "00000"

                    ledrec0.spare0 = " "
                    ' The record is written at position reccnt, so the target holds the accepted
                    ' records with no gaps even when source lines are skipped.
                    FilePut(1, ledrec0, reccnt)


                End If

                ' Clearing the buffer and the counter starts the next record at its first
                ' character.
                datumname = ""
                CNT = 0
            End If

        Next
        rub1 = Nothing
        ' Closing errors on the normal exit are ignored.
        On Error Resume Next
        file2.Close()


        FileClose(1)
        On Error Resume Next
        Exit Sub
LoadErr:
        ' Error 70 pauses and retries without asking. Any other error reports how many records
        ' were written, closes every open file and stops the import.
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        MsgBox(fromname & " to " & ToName & "  " & Str(reccnt) & " Record could not be loaded " & Err.Description)
        Reset()
        On Error Resume Next  ' Force no error message
        rub1 = Nothing
        file2.Close()
        FileClose(1)
        jj1 = 0


    End Sub
    ''' <summary>
    ''' Converts a file of fixed-length records from length oldln to length newln. Every record of
    ''' openname is read into the module array chosen by typ: partrec10, ivtoprec10, ledrec10 or
    ''' custrec10 for typ 1 to 4. Each record is then rebuilt to the new layout and written to
    ''' opennewfile, and openname is deleted. endi returns the record count, or 0 on failure.
    ''' </summary>
    Public Sub upRec(ByVal openname As String, ByVal opennewfile As String, ByVal typ As Integer, ByRef endi As Integer, ByVal oldln As Integer, ByVal newln As Integer)
        Dim i As Integer = 0
        On Error GoTo loadErr
        endi = 1
        ' Both files are created if missing and opened with FileShare.None, so nothing else can
        ' use them until they are closed. A lock raised by another holder goes to the retry block.
        Dim file1 As New System.IO.FileStream(NetPath & openname, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None, oldln)
        Dim file2 As New System.IO.FileStream(NetPath & opennewfile, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None, newln)

        ' The count is the length divided by oldln, rounded to a whole number. An empty file
        ' closes both streams and returns without deleting anything.
        endi = file1.Length / oldln
        If endi < 1 Then
            file1.Close()
            file2.Close()
            Exit Sub
        End If

        Dim rub1 As New System.IO.StreamReader(file1)
        ' The array has oldln+1 slots because VB array bounds are inclusive, and ReadBlock fills
        ' only the first oldln. Mid below cuts the text back to oldln characters, dropping the
        ' spare slot and the five appended spaces.
        Dim chars(oldln) As Char

        ' Arrays are sized 100 beyond the record count. They are used from index 1, and slot 0 is
        ' not filled.
        If typ = 1 Then ReDim partrec10(endi + 100)
        If typ = 2 Then ReDim ivtoprec10(endi + 100)
        If typ = 3 Then ReDim ledrec10(endi + 100)
        If typ = 4 Then ReDim custrec10(endi + 100)
        Dim j1 As Integer
        Dim datum As String
        Dim numidx As Integer = 0
        For j1 = 1 To endi
            rub1.ReadBlock(chars, 0, oldln)
            datum = New String(chars) & "     "
            ' With the form's filter box checked, characters outside filtertext's set become
            ' spaces before the record is stored.
            If importForm.filterCk.Checked Then datum = filtertext(datum)

            If typ = 1 Then partrec10(j1).partold0 = Mid(datum, 1, oldln)
            If typ = 2 Then ivtoprec10(j1).invtopold0 = Mid(datum, 1, oldln)
            If typ = 3 Then ledrec10(j1).ledold0 = Mid(datum, 1, oldln)
            If typ = 4 Then custrec10(j1).custOld0 = Mid(datum, 1, oldln)
        Next

        j1 = 0


        ' All records are written back to back from the start of the new file through a text
        ' writer, with no separators. Each record must therefore come out exactly newln characters
        ' long. The Mid(text & Space(newln), 1, newln) pattern pads short text and cuts long text
        ' to that length.
        Using file2writer As System.IO.StreamWriter = New System.IO.StreamWriter(file2)
            file2.Seek(0, IO.SeekOrigin.Begin)
            For j1 = 1 To endi
                If typ = 1 Then
                    ' Parts records keep their content and are only padded or cut to newln.
                    savestruct0.Prec0 = Mid(partrec10(j1).partold0 & Space(newln), 1, newln)
                    file2writer.Write(savestruct0.Prec0)
                End If
                If typ = 2 Then
                    ' Invoice tops get four 10-space gaps. Old characters 1-150, 151-180, 181-228,
                    ' 229-258 and 259-512 are joined with ten spaces between each part, so old
                    ' character 151 moves to 161 and old 259 moves to 299.
                    savestructivtop0.itop0 = Mid(Mid(ivtoprec10(j1).invtopold0, 1, 150) & Space(10) & Mid(ivtoprec10(j1).invtopold0, 151, 30) & Space(10) & Mid(ivtoprec10(j1).invtopold0, 181, 48) & Space(10) & Mid(ivtoprec10(j1).invtopold0, 229, 30) & Space(10) & Mid(ivtoprec10(j1).invtopold0, 259, 254) & Space(newln), 1, newln)
                    file2writer.Write(savestructivtop0.itop0)

                End If
                If typ = 3 Then
                    ' For ledger records, character 272 is looked up in numberstr and replaced by
                    ' its position, so "c" becomes "3" and "2" becomes "28". A character not in
                    ' the string becomes two spaces. Characters 1-271 are kept unchanged.
                    A = Right(Mid(ledrec10(j1).ledold0, 1, 272), 1)
                    numidx = InStr(numberstr, A)
                    If numidx > 0 Then Rub = numidx.ToString Else Rub = "  "
                    savestructled0.led0 = Mid(Mid(ledrec10(j1).ledold0, 1, 271) & Rub & Space(newln), 1, newln)
                    file2writer.Write(savestructled0.led0)


                End If
                If typ = 4 Then
                    ' Customer records get 10-space gaps after old characters 130, 160, 403 and
                    ' 433, and two spaces after the 31 characters that start at 434. The module
                    ' value credlimit follows as text before the record is padded to newln.
                    SAVESTRUCTcust0.cust0 = Mid(Mid(custrec10(j1).custOld0, 1, 130) & Space(10) & Mid(custrec10(j1).custOld0, 131, 30) & Space(10) & Mid(custrec10(j1).custOld0, 161, 243) & Space(10) & Mid(custrec10(j1).custOld0, 404, 30) & Space(10) & Mid(custrec10(j1).custOld0, 434, 31) & Space(2) & credlimit.ToString & Space(newln), 1, newln)
                    file2writer.Write(SAVESTRUCTcust0.cust0)

                End If

            Next
            file2writer.Flush()
            file2writer.Close()

        End Using
        rub1 = Nothing
        file1.Close()
        file2.Close()
        ' The old file is deleted only after both streams are closed. From here on, only
        ' opennewfile holds the data.
        Kill(NetPath & openname)

        Exit Sub
loadErr:
        ' Lock errors retry at once. i counts the retries, the first five retry silently, and the
        ' sixth shows a system-modal prompt.
        If Err.Number = 70 Or Err.Number = 75 Then
            i = i + 1
            If i = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number), vbOKCancel + vbSystemModal + vbYesNo, "File Locked") = MsgBoxResult.Retry Then
                    i = 0
                    Resume
                End If
            Else
                Resume
            End If

        End If
        ' Any other error closes both streams, reports the record index reached and sets endi to
        ' 0. The old file is not deleted on this path.
        rub1 = Nothing

        If file1 IsNot Nothing Then file1.Close()
        If file2 IsNot Nothing Then file2.Close()

        MsgBox(openname & Str(j1) & " Record could not be loaded " & Err.Description & " FindEmptyLedRec")
        endi = 0
    End Sub
    ''' <summary>
    ''' Returns rubtext at the same length, with each character outside the allowed set turned into
    ''' a space. The test uses the upper-cased character, so lower-case letters pass and keep their
    ''' case. For example, "a" &amp; vbTab &amp; "b" gives "a b".
    ''' </summary>
    Public Function filtertext(ByVal rubtext As String) As String
        Dim H As Integer
        Dim rubfield As String

        rubfield = ""
        For H = 1 To Len(rubtext)
            If InStr(" ABCDEFGHIJKLMNOPQRSTUVWXYZ1234567890,./?><':;[]{}\|=+-)(_*&^%$#@!~""", UCase(Mid(rubtext, H, 1))) = 0 Then
                rubfield = rubfield & " "
            Else
                rubfield = rubfield & Mid(rubtext, H, 1)
            End If
        Next H
        filtertext = rubfield
    End Function
    ''' <summary>
    ''' Builds the category file ToName. It first writes 150 default records numbered "001" to "150"
    ''' and named "XXX". It then fills real categories from two source files read side by side:
    ''' fcatName holds names, rates and group words, and fgname holds four 3-character field codes
    ''' per record. Source record n, for n from 2 to 100, updates category n-1, shifted by 31 above
    ''' 69.
    ''' </summary>
    Public Sub LOADcats(ByVal fgname As String, ByVal fcatName As String, ByVal ToName As String, ByVal araycnt As Integer, ByVal fcln As Integer, ByVal fgln As Integer, ByVal Tln As Integer)
        Dim J1 As Integer
        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        importForm.FileListBox.Refresh()
        ' Categories are written on file 3 because file 1 is used for rewriting the source files.
        FileOpen(1, fcatName, OpenMode.Random, , OpenShare.LockReadWrite, fcln)
        FileOpen(3, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        For J1 = 1 To 150
            cat0.catrec0 = Right("000" & Trim(Str(J1)), 3)
            cat0.catnam0 = "XXX" & Space(22)
            cat0.catgroup0 = "2"
            cat0.catper0 = "  0"
            cat0.Field10 = "   "
            cat0.Field20 = "   "
            cat0.Field30 = "   "
            cat0.Field40 = "   "
            cat0.tag0 = "0"
            cat0.defBank0 = "0"
            cat0.asktax0 = "0"
            cat0.askPersonal0 = "0"
            cat0.sparecat0 = Space(11)
            ' Defaults are written at positions 1 to 150, so every category number has a record
            ' even when the source has no entry for it.
            FilePut(3, cat0, J1)
        Next
        'add 14 rec to cat 1  for fielded files
        fill0 = " 102".PadRight(26)
        ' Record 1 of the category source is overwritten on disk; the reading loop below skips
        ' that record anyway.
        FilePut(1, fill0, 1)


        FileClose(1)
        '
        FileOpen(1, fgname, OpenMode.Random, , OpenShare.LockReadWrite, fgln)
        ' Record 1 of the field-code source is blanked in the same way.
        Rub = Space(13)
        FilePut(1, Rub, 1)
        FileClose(1)
        '
        Dim file2 As New System.IO.FileStream(fcatName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, fcln)
        ' Both sources are then read again as plain streams, one record from each per pass, so
        ' their records stay paired by position.
        Dim file3 As New System.IO.FileStream(fgname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, fgln)

        Dim rub1 As New System.IO.StreamReader(file2)
        Dim rub2 As New System.IO.StreamReader(file3)
        ' Each buffer has one spare slot; ReadBlock fills fcln and fgln characters.
        Dim chars1(fcln) As Char
        Dim chars2(fgln) As Char
        araycnt = 0
        For J1 = 1 To 100
            rub1.ReadBlock(chars1, 0, fcln)
            rub2.ReadBlock(chars2, 0, fgln)
            ' The first record pair holds field names, so the GoTo jumps to the label at the end
            ' of the loop and skips it.
            If J1 = 1 Then GoTo Loadcaterr ' skip first rec for field names

            ' A record whose first 20 characters are blank is skipped, and the default record for
            ' that number stays in place.
            If Trim(Mid(New String(chars1), 1, 20)) <> "" Then
                araycnt = J1 - 1
                ' The target number is the source position less one, plus 31 above 69, so source
                ' record 71 gives 70 and then 101.
                If araycnt > 69 Then araycnt = araycnt + 31
                cat0.catrec0 = Format(araycnt, "000")
                cat0.catnam0 = BCaseF(Trim(Mid(New String(chars1), 1, 20)), 1) & " "
                cat0.catper0 = Trim(Mid(New String(chars1), 21, 3)) & " "  ' new w8
                J = 1
                ' The group defaults to 1. It becomes 2, 3, 4 or 5 when the five characters at
                ' column 24 read SALES, CAPAL, MISCS or TAXES.
                If Mid(New String(chars1), 24, 5) = "SALES" Then J = 2
                If Mid(New String(chars1), 24, 5) = "CAPAL" Then J = 3
                If Mid(New String(chars1), 24, 5) = "MISCS" Then J = 4
                If Mid(New String(chars1), 24, 5) = "TAXES" Then J = 5
                cat0.catgroup0 = J.ToString
                cat0.Field10 = Mid(New String(chars2), 1, 3)
                cat0.Field20 = Mid(New String(chars2), 4, 3)
                cat0.Field30 = Mid(New String(chars2), 7, 3)
                cat0.Field40 = Mid(New String(chars2), 10, 3)
                cat0.tag0 = "0"
                cat0.defBank0 = "0"
                cat0.asktax0 = "0"
                cat0.askPersonal0 = "0"
                cat0.sparecat0 = Space(11)
                ' Writing at araycnt replaces the default record that has this number.
                FilePut(3, cat0, araycnt)
            End If
Loadcaterr:
        Next

        FileClose(3)
        rub1 = Nothing
        rub2 = Nothing
        If file2 IsNot Nothing Then file2.Close()
        If file3 IsNot Nothing Then file3.Close()

        Exit Sub
LoadErr:
        ' Error 70 retries after a pause. Other errors close all files and report the last target
        ' number reached.
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        rub1 = Nothing
        rub2 = Nothing
        Reset()
        If file2 IsNot Nothing Then file2.Close()
        If file3 IsNot Nothing Then file3.Close()
        FileClose(3)
        MsgBox(ToName & "  " & Str(araycnt) & " Record could not be loaded " & Err.Description)

    End Sub
    ''' <summary>
    ''' Builds ToName with 40 default bank records, then fills records 1 to 9 from the first record
    ''' of the old file fname. That record stores nine 20-character names, nine last-cheque numbers
    ''' and nine account numbers side by side. Record 1 of fname is rewritten on disk first.
    ''' </summary>
    Public Sub LOADbanks(ByVal fname As String, ByVal ToName As String, ByVal araycnt As Integer, ByVal fln As Integer, ByVal Tln As Integer)
        Dim J1 As Integer

        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        importForm.FileListBox.Refresh()
        ' The new bank file is opened on file 2, while file 1 is used briefly to rewrite the old
        ' one.
        FileOpen(2, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        For J1 = 1 To 40
            bank0.bankname0 = "Bank"
            bank0.banklastchq0 = "0 "
            bank0.bankactnum0 = "0"
            bank0.bankcode0 = " "    'the bank code
            bank0.reconlock0 = "0"
            bank0.bankuserNo0 = " "
            bank0.Expiry0 = " "
            bank0.cardname0 = " "
            bank0.bankreelNo0 = "  "
            bank0.bankBSB0 = "       "
            FilePut(2, bank0, J1)
        Next
        ' open bank file in old format
        FileOpen(1, fname, OpenMode.Random, , OpenShare.LockReadWrite, fln)

        ' only want first 50 chars to remove the datetime added to the end
        Dim firstrec As String = Space(50)
        ' Writing this 50-character String in random mode puts a two-byte length prefix and 50
        ' spaces at the start of record 1, covering its first 52 bytes. The bank fields read below
        ' start at column 64, so that rewrite does not touch them.
        FilePut(1, firstrec, 1)
        FileClose(1)
        Dim file3 As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, fln)
        Dim rub2 As New System.IO.StreamReader(file3)
        Dim chars2(fln) As Char
        araycnt = 0
        ' Only the first record of the old file is read, and all nine banks come from it.
        rub2.ReadBlock(chars2, 0, fln)

        For J1 = 1 To 9
            ' Field J1 starts at 44+J1*20. Bank 1's name is columns 64-83, its last cheque 244-263
            ' and its account 424-443. Bank 9's name is 224-243, just before the first cheque
            ' field.
            bank0.bankname0 = BCaseF(Trim(Mid(New String(chars2), 44 + J1 * 20, 20)), 1) & " "
            bank0.banklastchq0 = Trim(Mid(New String(chars2), 224 + J1 * 20, 20)) & " "
            bank0.bankactnum0 = Trim(Mid(New String(chars2), 404 + J1 * 20, 20)) & " "
            bank0.bankcode0 = " "
            ' Imported banks get reconlock0 "1", while the defaults written above have "0".
            bank0.reconlock0 = "1"
            bank0.Expiry0 = " "  ' may need to bring it back if this does not work
            bank0.cardname0 = " "  'new w8
            bank0.bankuserNo0 = "  "
            bank0.bankreelNo0 = "  "
            bank0.bankBSB0 = "       "
            FilePut(2, bank0, J1)
        Next


        FileClose(2)
        rub2 = Nothing
        If file3 IsNot Nothing Then file3.Close()
        Exit Sub
LoadErr:
        ' Error 70 retries after a pause. Other errors close the files and report the loop index
        ' reached.
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        rub2 = Nothing
        If file3 IsNot Nothing Then file3.Close()
        FileClose(2)
        MsgBox(ToName & "  " & Str(J1) & " Record could not be loaded " & Err.Description)
    End Sub
    ''' <summary>
    ''' Resets the totals file openname: records 1 to 20 are set to "0 ", and record 21 gets the
    ''' first 15 characters, trimmed, of the second record of fname. fname is read through the
    ''' temp.tmp copy made by SetFileStart.
    ''' </summary>
    Public Sub loadstocktots(ByVal fname As String, ByVal openname As String, ByVal rcnum As Integer, ByVal fln As Integer, ByVal tln As Integer)
        importForm.FileListBox.Refresh()
        ' SetFileStart opens and closes file 1 itself, so it has to finish before this routine
        ' opens file 1.
        SetFileStart(fname, fln)
        On Error GoTo LoadErr ' on error find out what is wrong and fix it
        FileOpen(1, openname, OpenMode.Random, , OpenShare.LockReadWrite, tln)

        Dim file2 As New System.IO.FileStream("temp.tmp", System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, fln) 'open text file to read


        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars1(fln) As Char
        rub1.ReadBlock(chars1, 0, fln) ' need 2 reads to skip first rec
        rub1.ReadBlock(chars1, 0, fln)

        Rub = "0 "
        For H = 1 To 20 ' clear all tots to 0
            FilePut(1, Rub, H)
        Next

        ' After the two reads, chars1 holds the second record; its first 15 characters, trimmed,
        ' are written to record 21.
        Rub = Trim(Mid(New String(chars1), 1, 15))
        FilePut(1, Rub, 21)

        If file2 IsNot Nothing Then file2.Close()
        FileClose(1)

        ' The temporary copy is deleted on success too, and a failure to delete is ignored.
        On Error Resume Next  ' Force If they do now exist no problem
        Kill("temp.tmp")

        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        Reset()
        FileClose(1)
        rub1 = Nothing
        If file2 IsNot Nothing Then file2.Close()
        On Error Resume Next  ' Force If they do now exist no problem
        Kill("temp.tmp")
    End Sub
    ''' <summary>
    ''' Converts nine bank totals. fbtname is copied to temp.ab0 under NetPath, and record 14 of the
    ''' copy is read as MONTHBANK0. Each of its nine expense totals is divided by 10000 and written
    ''' as text with two decimals to records 1 to 9 of openname, so 1234500 becomes "123.45". The
    ''' copy is deleted afterwards.
    ''' </summary>
    Public Sub loadbanktots(ByVal fbtname As String, ByVal openname As String, ByVal rcnum As Integer, ByVal fbtln As Integer, ByVal tln As Integer)
        importForm.FileListBox.Refresh()
        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        FileOpen(1, openname, OpenMode.Random, , OpenShare.LockReadWrite, tln)
        ' The work is done on a copy, so the rewrite of record 1 below leaves fbtname unchanged.
        FileCopy(fbtname, NetPath & "temp.ab0")
        FileOpen(2, NetPath & "temp.ab0", OpenMode.Random, , OpenShare.LockReadWrite, fbtln) 'open text file to read
        Rub = "0 "                    'change the codes to dollars
        FilePut(2, Rub, 1)            'change the codes to dollars
        ' Record 14 of the copy is read only after record 1 has been rewritten.
        FileGet(2, MONTHBANK0, 14)
        Rub = Format(MONTHBANK0.bankexptot01 / 10000, "0.00")
        FilePut(1, Rub, 1)
        Rub = Format(MONTHBANK0.bankexptot02 / 10000, "0.00")
        FilePut(1, Rub, 2)
        Rub = Format(MONTHBANK0.bankexptot03 / 10000, "0.00")
        FilePut(1, Rub, 3)
        Rub = Format(MONTHBANK0.bankexptot04 / 10000, "0.00")
        FilePut(1, Rub, 4)
        Rub = Format(MONTHBANK0.bankexptot05 / 10000, "0.00")
        FilePut(1, Rub, 5)
        Rub = Format(MONTHBANK0.bankexptot06 / 10000, "0.00")
        FilePut(1, Rub, 6)
        Rub = Format(MONTHBANK0.bankexptot07 / 10000, "0.00")
        FilePut(1, Rub, 7)
        Rub = Format(MONTHBANK0.bankexptot08 / 10000, "0.00")
        FilePut(1, Rub, 8)
        Rub = Format(MONTHBANK0.bankexptot09 / 10000, "0.00")
        FilePut(1, Rub, 9)

        FileClose(1)
        FileClose(2)
        On Error Resume Next
        Kill(NetPath & "temp.ab0")

        Exit Sub
LoadErr:
        If Err.Number = 70 Then ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        ' On an error that is not a lock, every file is closed and the copy is deleted, with no
        ' message.
        Reset()
        FileClose(2)
        FileClose(1)
        On Error Resume Next
        Kill(NetPath & "temp.ab0")
    End Sub
    Public Sub loadLhead(ByVal fname As String, ByVal openname As String, ByVal rcnum As Integer, ByVal fln As Integer, ByVal tln As Integer)

        Dim jj As Integer
        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        importForm.FileListBox.Refresh()
        ' The work is done on a copy, so the rewrite of record 1 below does not change fname.
        FileCopy(fname, NetPath & "temp.ab0")
        FileOpen(1, NetPath & "temp.ab0", OpenMode.Random, , OpenShare.LockReadWrite, fln) 'open text file to read
        ' Record 1 of the copy is replaced by "9 " padded to fln-2 characters.
        Rub = "9 ".PadRight(fln - 2)            'index for header cat 9
        FilePut(1, Rub, 1)
        FileOpen(2, openname, OpenMode.Random, , OpenShare.LockReadWrite, tln)

        For jj = 1 To 8
            ' Old record jj+1 feeds new record jj, so the first old record is never read as a
            ' line.
            FileGet(1, OldHEAD0(jj), jj + 1)
            FileGet(2, head0, jj)
            head0.textdata0 = OldHEAD0(jj).textdata0 & " "
            head0.fontname0 = OldHEAD0(jj).fontname0
            ' The old flags are negated on the way in, so a value of -1 becomes "1" and 0 stays
            ' "0".
            head0.boldtype0 = (-OldHEAD0(jj).boldtype0).ToString
            head0.ittype0 = (-OldHEAD0(jj).ittype0).ToString
            head0.sizenum0 = Format(OldHEAD0(jj).sizenum0, "0")
            ' Positions are divided by 14.4 and rounded to whole numbers, so 1440 becomes "100"
            ' and 720 becomes "50".
            head0.toppos0 = Format(OldHEAD0(jj).toppos0 / 14.4, "0")
            head0.leftpos0 = Format(OldHEAD0(jj).leftpos0 / 14.4, "0")
            head0.colorname0 = "BLACK"
            head0.underline0 = (-OldHEAD0(jj).underline0).ToString
            FilePut(2, head0, jj)
        Next
        'does logo have to be adjusted  to screensplit 13.5 by 16.200004

        'set the logo file to proper size and position for 14.4 by 16.14 screen
        FileGet(1, OldHEAD0(9), 10)
        FileGet(2, head0, 17)
        head0.textdata0 = Trim(OldHEAD0(9).textdata0)
        head0.toppos0 = Format(OldHEAD0(9).toppos0 / 14.4, "0")
        head0.leftpos0 = Format(OldHEAD0(9).leftpos0 / 14.4, "0")
        ' For the logo, the old bold and italic fields hold the width and height, which are scaled
        ' by 14.4 like the positions.
        head0.width0 = Format(OldHEAD0(9).boldtype0 / 14.4, "0")
        head0.height0 = Format(OldHEAD0(9).ittype0 / 14.4, "0")
        FilePut(2, head0, 17)

        ' The logo image is copied from frompath into NetPath with errors ignored, so a missing
        ' image does not stop the import.
        On Error Resume Next
        FileCopy(frompath & Trim(OldHEAD0(9).textdata0), NetPath & Trim(OldHEAD0(9).textdata0))
        On Error GoTo LoadErr ' on error find out what is wrong and fix it
        '
        FileGet(1, OldHEAD0(10), 11)

        FileGet(2, head0, 1)
        ' Old record 11's top and left values become the height and width of record 1, scaled the
        ' same way.
        head0.height0 = Format(OldHEAD0(10).toppos0 / 14.4, "0")
        head0.width0 = Format(OldHEAD0(10).leftpos0 / 14.4, "0")
        FilePut(2, head0, 1)


        FileClose(2)
        FileClose(1)
        On Error Resume Next
        Kill(NetPath & "temp.ab0")
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        Reset()
        FileClose(1)
        FileClose(2)
        MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description)
        On Error Resume Next
        Kill(NetPath & "temp.ab0")
    End Sub
    ''' <summary>
    ''' Imports entries into ToName as credrec0 records, numbered in order of acceptance. A record
    ''' after the first is kept only when its category at columns 9-10 is above zero and the name at
    ''' 11-40 is not blank. The account name is looked up in suparay0 by the number at columns 5-8,
    ''' so suppFiles has to fill that array first for names to be found.
    ''' </summary>
    Public Sub credFiles(ByVal fromname As String, ByVal ToName As String, ByVal araycnt As Integer, ByVal fln As Integer, ByVal Tln As Integer)

        Dim jj1, j1 As Long
        Dim H1 As Integer
        Dim datumname As String

        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        importForm.FileListBox.Refresh()
        jj1 = 1

        Dim file2 As New System.IO.FileStream(fromname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        jj1 = file2.Length


        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars(0) As Char
        araycnt = 0
        H1 = 0
        CNT = 0
        datumname = ""
        For j1 = 1 To jj1
            rub1.ReadBlock(chars, 0, 1)
            ' Unlike LOADFiles, the double quote is not in the allowed set here, so it becomes a
            ' space.
            If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars), 1, 1)))) = 0 Then
                datumname = datumname & " "
            Else
                datumname = datumname & Mid(New String(chars), 1, 1)

            End If

            CNT = CNT + 1
            If CNT = fln Then
                H1 = H1 + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = H1.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If

                If H1 > 1 And Val(Mid(datumname, 9, 2)) > 0 And Trim(Mid(datumname, 11, 30)) <> "" Then
                    araycnt = araycnt + 1
                    credrec0.recnum0 = Trim(Str(araycnt))
                    J = Val(Mid(datumname, 9, 2))
                    ' Categories from 70 up are shifted by 31, as in LOADFiles.
                    If J > 69 Then J = J + 31
                    credrec0.cat0 = Format(J, "000")
                    ' The day is at 49-50, the month at 51-52 and the year at 53-56, each
                    ' zero-padded, so a blank day gives "00" and a blank year "0000".
                    credrec0.day0 = Format(Val(Mid(datumname, 49, 2)), "00")
                    credrec0.mon0 = Format(Val(Mid(datumname, 51, 2)), "00")
                    credrec0.year0 = Format(Val(Mid(datumname, 53, 4)), "0000")
                    ' Invoice and order numbers are upper-cased and padded or cut to 12
                    ' characters.
                    credrec0.inv0 = Mid(UCase(Mid(datumname, 41, 8)) & Space(12), 1, 12)
                    credrec0.order0 = Mid(UCase(Mid(datumname, 85, 8)) & Space(12), 1, 12)
                    ' Only the first letter stays capital, so "BLUE TOOLS" becomes "Blue tools"
                    ' followed by padding.
                    credrec0.dis0 = UCase(Mid(datumname, 11, 1)) & LCase(Mid(datumname, 12, 29) & Space(29))
                    credrec0.BANK0 = "01"
                    credrec0.chk0 = Space(10)
                    ' Amounts use the same leading-space format as LOADFiles, and Trim then
                    ' removes that space, so 45.5 gives "0000045.50".
                    credrec0.RecTot0 = Trim(Format(Val(Mid(datumname, 57, 12)), " #0000000.00"))
                    credrec0.RecPer0 = Trim(Format(Val(Mid(datumname, 69, 12)), " #0000000.00"))
                    credrec0.tax0 = Trim(Format(Val(Mid(datumname, 93, 10)), " #00000.00"))

                    credrec0.deposit0 = "00000000"   'may need calculation
                    credrec0.remit0 = "0000-000"  ' need to calculate for cats 101 to 105 including date paid for
                    credrec0.SupPay0 = "0"  '  pay later credits in here or recpaid = rectot
                    credrec0.locktag0 = "0"
                    ' The creation date keeps the six characters at 103-108 as they are.
                    credrec0.crdate0 = Mid(datumname, 103, 6)
                    credrec0.repeat0 = Mid(datumname, 81, 4) & " "
                    credrec0.supplier0 = Mid(datumname, 5, 4) & " "
                    ' The index is the supplier number read as a value, so "0012" looks up
                    ' suparay0(12).
                    credrec0.nam0 = BCaseF(suparay0(Val(credrec0.supplier0)).name0, 1) & " "
                    credrec0.ArayRecNum0 = " "
                    credrec0.supplink0 = "  "
                    credrec0.AutoDDuct0 = "0"
                    credrec0.spare0 = " "
                    ' Writing at position araycnt packs the kept records with no gaps.
                    FilePut(1, credrec0, araycnt)

                End If

                datumname = ""
                CNT = 0
            End If
        Next
        rub1 = Nothing
        If file2 IsNot Nothing Then file2.Close()


        FileClose(1)
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        rub1 = Nothing
        If file2 IsNot Nothing Then file2.Close()
        FileClose(1)
        MsgBox(fromname & " to " & ToName & "  " & Str(araycnt) & " Record could not be loaded " & Err.Description)
        jj1 = 0


    End Sub
    ''' <summary>
    ''' Imports supplier accounts into ToName as supCust0 records. Source record n, for n from 2,
    ''' becomes account n-1. It is written at that position and also stored in suparay0 at the same
    ''' index, for credFiles to use.
    ''' </summary>
    Public Sub suppFiles(ByVal fromname As String, ByVal ToName As String, ByVal araycnt As Integer, ByVal fln As Integer, ByVal Tln As Integer)

        Dim jj1, j1 As Long
        Dim H1 As Integer
        Dim datumname As String

        On Error GoTo LoadErr ' on error find out what is wrong and fix it
        importForm.FileListBox.Refresh()
        jj1 = 1
        Dim file2 As New System.IO.FileStream(fromname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        jj1 = file2.Length


        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars(0) As Char
        araycnt = 0
        H1 = 0
        CNT = 0
        datumname = ""
        For j1 = 1 To jj1
            rub1.ReadBlock(chars, 0, 1)
            If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars), 1, 1)))) = 0 Then
                datumname = datumname & " "
            Else
                datumname = datumname & Mid(New String(chars), 1, 1)

            End If

            CNT = CNT + 1
            If CNT = fln Then
                H1 = H1 + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = H1.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If


                ' Every record after the first is written, even a blank one, so account numbers
                ' match source positions.
                If H1 > 1 Then
                    supCust0.custnum0 = Trim(Format(H1 - 1, "00000"))
                    supCust0.name0 = BCaseF(Trim(Mid(datumname, 5, 40)), 0) & " "
                    supCust0.add2Tag0 = Mid(datumname, 315, 1)
                    supCust0.first0 = BCaseF(Trim(Mid(datumname, 45, 15)), 0) & " "
                    supCust0.LINK0 = "0    "  ' new w8
                    supCust0.ActToPay0 = "0"
                    supCust0.contact0 = BCaseF(Trim(Mid(datumname, 60, 30)), 0) & " "
                    supCust0.add0 = BCaseF(Trim(Mid(datumname, 90, 40)), 0) & " "
                    supCust0.city0 = BCaseF(Trim(Mid(datumname, 130, 30)), 0) & " "
                    supCust0.post0 = Trim(Mid(datumname, 160, 8)) & " "
                    '
                    supCust0.Dadd0 = BCaseF(Trim(Mid(datumname, 316, 40)), 0) & " "  ' new w84f
                    supCust0.Dcity0 = BCaseF(Trim(Mid(datumname, 356, 30)), 0) & " " ' new w84f
                    supCust0.Dpost0 = Trim(Mid(datumname, 386, 8)) & " "                ' new w84f
                    '
                    supCust0.ph0 = Trim(Mid(datumname, 168, 14)) & " "
                    supCust0.fax0 = Trim(Mid(datumname, 182, 14)) & " "
                    supCust0.MOB0 = Trim(Mid(datumname, 196, 14)) & " "
                    ' E-mail addresses are lower-cased and trimmed.
                    supCust0.email0 = LCase(Trim(Mid(datumname, 271, 40))) & " "    ' new w8
                    supCust0.taxnum0 = Trim(Mid(datumname, 212, 16)) & " "
                    supCust0.term0 = Trim(Mid(datumname, 210, 2))
                    supCust0.md0 = Trim(Mid(datumname, 254, 2))
                    supCust0.credact0 = Trim(Mid(datumname, 256, 15)) & " "
                    supCust0.code0 = Trim(Mid(datumname, 228, 10)) & " "
                    supCust0.pointYN0 = "0"
                    supCust0.rate0 = "C"
                    supCust0.spare10 = Space(11)
                    ' The 16 characters at 238 are formatted with at least ten whole digits and
                    ' two decimals, so 12.5 becomes "0000000012.50".
                    supCust0.pointBAL0 = Format(Val(Mid(datumname, 238, 16)), "#0000000000.00")
                    supCust0.serday0 = " "  ' new w84f
                    supCust0.lastdate0 = "    " ' new w84f
                    supCust0.lastinv0 = "    " ' new w84f
                    supCust0.ccat0 = "1"
                    supCust0.locktag0 = "0"
                    supCust0.ActType0 = "1"  ' new w8f Customer 1 supplier 0
                    supCust0.doc0 = "0"  ' new w8f
                    supCust0.spare0 = Space(15)
                    supCust0.chTag0 = " "
                    ' suparay0 is indexed by the account number, so it must have a slot for every
                    ' account the file holds.
                    suparay0(Val(supCust0.custnum0)) = supCust0
                    ' Writing at position H1-1 keeps the account number and the record position
                    ' equal.
                    FilePut(1, supCust0, H1 - 1)

                End If

                datumname = ""
                CNT = 0
            End If
        Next
        rub1 = Nothing
        If file2 IsNot Nothing Then file2.Close()


        FileClose(1)
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        rub1 = Nothing
        If file2 IsNot Nothing Then file2.Close()
        FileClose(1)
        MsgBox(fromname & " to " & ToName & "  " & Str(araycnt) & " Record could not be loaded " & Err.Description)
        jj1 = 0
    End Sub
    ''' <summary>
    ''' Copies secondary account data into ToName, one target record per source record after the
    ''' first, at position n-1. typ picks the record buffer that is filled. A typ outside 0 to 5
    ''' still reads the whole file but writes nothing.
    ''' </summary>
    Public Sub SuppCustOtherFiles(ByVal fromname As String, ByVal ToName As String, ByVal typ As Integer, ByVal fln As Integer, ByVal Tln As Integer)

        On Error GoTo LoadErr ' on error find out what is wrong and fix it
        Dim jj1, j1 As Long
        Dim H1 As Integer
        Dim datumname As String
        importForm.FileListBox.Refresh()
        jj1 = 1
        Dim file2 As New System.IO.FileStream(fromname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        jj1 = file2.Length


        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars(0) As Char
        H1 = 0
        CNT = 0
        datumname = ""
        For j1 = 1 To jj1
            rub1.ReadBlock(chars, 0, 1)
            If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars), 1, 1)))) = 0 Then
                datumname = datumname & " "
            Else
                datumname = datumname & Mid(New String(chars), 1, 1)

            End If

            CNT = CNT + 1
            If CNT = fln Then
                H1 = H1 + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = H1.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If


                If H1 > 1 Then
                    ' typ selects the layout. 0 and 2 are 200-character memos, 1 and 3 are
                    ' 2000-character notes, 4 is bank details and 5 is document links.
                    If typ = 0 Then
                        memo0.TextMemo0 = Mid(datumname, 1, 200)
                        FilePut(1, memo0, H1 - 1)
                    End If
                    If typ = 1 Then
                        note0.TextNotes0 = Mid(datumname, 1, 2000)
                        FilePut(1, note0, H1 - 1)
                    End If
                    If typ = 2 Then
                        memo0.TextMemo0 = Mid(datumname, 1, 200)
                        FilePut(1, memo0, H1 - 1)
                    End If
                    If typ = 3 Then
                        note0.TextNotes0 = Mid(datumname, 1, 2000)
                        FilePut(1, note0, H1 - 1)
                    End If
                    If typ = 4 Then
                        ' Bank name, branch and account name come from columns 1-25, 26-55 and
                        ' 56-85.
                        CustActbank0.CustBankName0 = BCaseF(Mid(datumname, 1, 25), 1)
                        CustActbank0.CustBankBranch0 = BCaseF(Trim(Mid(datumname, 26, 30)), 1) & " "
                        CustActbank0.CustBankActName0 = BCaseF(Trim(Mid(datumname, 56, 30)), 1) & " "
                        CustActbank0.description0 = "  "
                        CustActbank0.BsbCard0 = "  "
                        FilePut(1, CustActbank0, H1 - 1)

                    End If


                    If typ = 5 Then
                        Docrec0.recnum0 = Mid(datumname, 1, 10)
                        Docrec0.index0 = Trim(Mid(datumname, 11, 15)) & " "
                        ' The document path is rebuilt under NetPath's docman folder from the file
                        ' name at columns 26-125.
                        Docrec0.docname0 = NetPath & "docman\" & Trim(Mid(datumname, 26, 100)) & " "
                        Docrec0.note0 = Trim(Mid(datumname, 126, 50)) & " "
                        FilePut(1, Docrec0, H1 - 1)

                    End If

                End If

                datumname = ""
                CNT = 0
            End If
        Next
        rub1 = Nothing
        On Error Resume Next
        file2.Close()


        FileClose(1)
        Exit Sub
LoadErr:
        ' Error 70 retries after a pause. Other errors close all files and report the typ being
        ' loaded.
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If

        Reset()
        MsgBox(fromname & " to " & ToName & "  " & Str(typ) & " Record could not be loaded " & Err.Description)
        On Error Resume Next

        rub1 = Nothing
        file2.Close()
        FileClose(1)
        jj1 = 0
    End Sub

    ''' <summary>
    ''' Imports customer accounts into ToName as custrec0 records, at position n-1 for source record
    ''' n, skipping the first. Before reading, the user is asked once whether every customer gets a
    ''' loyalty point. The answer, "1" or "0", is copied into each record.
    ''' </summary>
    Public Sub custFiles(ByVal fromname As String, ByVal ToName As String, ByVal araycnt As Integer, ByVal fln As Integer, ByVal Tln As Integer)
        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        Dim jj1, j1 As Long
        Dim H1 As Integer
        Dim datumname As String
        Dim PointYN As String
        importForm.FileListBox.Refresh()
        ' No is the default button, so pressing Enter gives "0".
        If MsgBox("Do you wish to set a loyalty point on all Customers" & vbCr & "No is the Best and set each manually later.", vbYesNo + vbQuestion + vbDefaultButton2, "Points Setup") = MsgBoxResult.Yes Then PointYN = "1" Else PointYN = "0"
        jj1 = 1
        Dim file2 As New System.IO.FileStream(fromname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        jj1 = file2.Length


        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars(0) As Char
        araycnt = 0
        H1 = 0
        CNT = 0
        datumname = ""
        For j1 = 1 To jj1
            rub1.ReadBlock(chars, 0, 1)
            If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars), 1, 1)))) = 0 Then
                datumname = datumname & " "
            Else
                datumname = datumname & Mid(New String(chars), 1, 1)

            End If

            CNT = CNT + 1
            If CNT = fln Then
                H1 = H1 + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = H1.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If

                If H1 > 1 Then
                    custrec0.custnum0 = Trim(Format(H1 - 1, "00000"))
                    custrec0.name0 = BCaseF(Trim(Mid(datumname, 5, 40)), 0) & " "
                    custrec0.add2Tag0 = Mid(datumname, 315, 1) & " "
                    custrec0.first0 = BCaseF(Trim(Mid(datumname, 45, 15)), 0) & " "
                    ' The four characters at 311-314 hold a linked account number.
                    custrec0.LINK0 = Mid(datumname, 311, 4) & " " ' new w8 links to another account
                    custrec0.ActToPay0 = "0"
                    custrec0.contact0 = BCaseF(Trim(Mid(datumname, 60, 30)), 0) & " "
                    custrec0.add0 = BCaseF(Trim(Mid(datumname, 90, 40)), 0) & " "
                    custrec0.city0 = BCaseF(Trim(Mid(datumname, 130, 30)), 0) & " "
                    custrec0.post0 = Trim(Mid(datumname, 160, 8)) & " "
                    '
                    custrec0.Dadd0 = BCaseF(Trim(Mid(datumname, 316, 40)), 0) & " "  ' new w84f
                    custrec0.Dcity0 = BCaseF(Trim(Mid(datumname, 356, 30)), 0) & " " ' new w84f
                    custrec0.Dpost0 = Trim(Mid(datumname, 386, 8)) & " "                ' new w84f
                    '
                    custrec0.ph0 = Trim(Mid(datumname, 168, 14)) & " "
                    custrec0.fax0 = Trim(Mid(datumname, 182, 14)) & " "
                    custrec0.MOB0 = Trim(Mid(datumname, 196, 14)) & " "
                    custrec0.email0 = LCase(Trim(Mid(datumname, 271, 40))) & " "    ' new w8
                    ' The layout differs from suppFiles: here taxnum0 comes from columns 256-267,
                    ' and the 16 characters at 212 go to spare10.
                    custrec0.taxnum0 = Trim(Mid(datumname, 256, 12)) & " "             ' new w8
                    custrec0.term0 = Trim(Mid(datumname, 210, 2))
                    custrec0.md0 = Trim(Mid(datumname, 254, 2))                       ' new w8 invoices per month
                    custrec0.credact0 = Trim(Mid(datumname, 243, 10)) & " "     ' new w84f
                    custrec0.code0 = Trim(Mid(datumname, 228, 10)) & " "        '

                    custrec0.pointYN0 = PointYN
                    custrec0.rate0 = Trim(Mid(datumname, 253, 1))
                    custrec0.spare10 = Trim(Mid(datumname, 212, 16)) & " "
                    custrec0.pointBAL0 = "0 "
                    custrec0.serday0 = Trim(Mid(datumname, 268, 3)) & " "
                    ' lastdate0 reads the same columns, 243-252, as credact0.
                    custrec0.lastdate0 = Trim(Mid(datumname, 243, 10)) & " "  ' new w82f fld43 
                    custrec0.lastinv0 = Trim(Mid(datumname, 238, 5)) & " " ' new w8 fld42
                    custrec0.locktag0 = "0"
                    custrec0.ActType0 = "0"  ' new w8 Customer 1 supplier 0
                    custrec0.doc0 = "0"  ' new w8
                    custrec0.spare0 = Space(15)
                    custrec0.chTag0 = " "

                    FilePut(1, custrec0, H1 - 1)

                End If

                datumname = ""
                CNT = 0
            End If
        Next
        rub1 = Nothing
        On Error Resume Next
        file2.Close()


        FileClose(1)
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        MsgBox(fromname & " to " & ToName & "  " & Str(araycnt) & " Record could not be loaded " & Err.Description)
        On Error Resume Next

        rub1 = Nothing
        file2.Close()
        FileClose(1)
        jj1 = 0
    End Sub
    ''' <summary>
    ''' Imports invoices from two files read side by side. Each pass reads one fTln-character record
    ''' from the top file fTname and one fBln-character record from the bottom file fBName. The
    ''' header goes to ToName on file 3, and its 20 lines go to pre &amp; "invbot.iv4" under NetPath
    ''' on file 1, both at record position H. The first pair (H = 0) is skipped, so source pair n
    ''' lands at record n-1.
    ''' </summary>
    Public Sub invtopLOAD(ByVal fTname As String, ByVal fBName As String, ByVal ToName As String, ByVal pre As String, ByVal fTln As Integer, ByVal fBln As Integer, ByVal Tln As Integer)

        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        importForm.counterlabel.Text = "0 " & fTname
        importForm.FileListBox.Refresh()
        ' linePg10 is sized to 20 lines, indexes 0 to 19, and the whole array is written as one
        ' record.
        ReDim IvBot10.linePg10(19)
        FileOpen(3, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        ' The module value IvbotLn sets the line file's record length. The name uses the trimmed
        ' prefix pre, so pre "A " gives "Ainvbot.iv4".
        FileOpen(1, NetPath & Trim(pre) & "invbot.iv4", OpenMode.Random, , OpenShare.LockReadWrite, IvbotLn)
        Dim file1 As New System.IO.FileStream(fTname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        Dim file2 As New System.IO.FileStream(fBName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        Dim rub3 As New System.IO.StreamReader(file1)
        Dim rub4 As New System.IO.StreamReader(file2)
        Dim chars1(0) As Char
        Dim chars2(0) As Char
        Dim j As Long
        Dim endi As Integer
        Dim rubtext1, rubtext2 As String
        Dim H As Integer
        Dim Y As Integer
        Dim price, markup, tax As Decimal

        ' The pass count comes from the top file's length alone, divided by fTln and rounded.
        endi = Format(file1.Length / fTln, "0")
        H = -1
        CNT = 0
        rubtext1 = ""
        rubtext2 = ""
        ' The module counter CNT is reused as the pass index. The inner loops read exactly one
        ' record from each file, so the two streams stay in step.
        For CNT = 1 To endi
            j = 0
            For j = 1 To fTln
                rub3.ReadBlock(chars1, 0, 1)
                If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars1), 1, 1)))) = 0 Then
                    rubtext1 = rubtext1 & " "
                Else
                    rubtext1 = rubtext1 & Mid(New String(chars1), 1, 1)
                End If
            Next
            j = 0
            For j = 1 To fBln
                rub4.ReadBlock(chars2, 0, 1)
                If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars2), 1, 1)))) = 0 Then
                    rubtext2 = rubtext2 & " "
                Else
                    rubtext2 = rubtext2 & Mid(New String(chars2), 1, 1)
                End If
            Next

            ' H starts at -1, so the first pair gives 0 and is skipped.
            H = H + 1
            If H > 0 Then
                counta = counta + 1
                If counta > 50 Then
                    counta = 1
                    importForm.counterlabel.Text = H.ToString & " " & fTname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If

                IvTopRec0.recordnum0 = Trim(Format(H, "00000"))
                IvTopRec0.IPre0 = pre
                IvTopRec0.Stat0 = Mid(rubtext1, 5, 1)
                ' A status of "Y" is stored as "P"; other letters pass through unchanged.
                If IvTopRec0.Stat0 = "Y" Then IvTopRec0.Stat0 = "P"
                If Mid(rubtext1, 61, 1) = "Y" Then IvTopRec0.printStat0 = "1" Else IvTopRec0.printStat0 = "0" '61
                IvTopRec0.PageLen0 = Mid(rubtext2, 2565, 2)
                ' The page-2 record number is the 4-digit value at 181 passed through Val, so
                ' "0012" becomes "12 ".
                IvTopRec0.Page2recnum0 = Val(Mid(rubtext2, 181, 4)).ToString & " "
                IvTopRec0.Actnum0 = Mid(rubtext1, 143, 4)
                ' The account comes from columns 143-146, or from 6-9 when that value is zero. The
                ' 6-9 value is kept as the linked account only when it differs; otherwise the
                ' linked account is "0 ".
                If Val(IvTopRec0.Actnum0) = 0 Then IvTopRec0.Actnum0 = Mid(rubtext1, 6, 4)
                IvTopRec0.LinkedActnum0 = Mid(rubtext1, 6, 4)
                If Val(IvTopRec0.LinkedActnum0) = Val(IvTopRec0.Actnum0) Then IvTopRec0.LinkedActnum0 = "0 "
                IvTopRec0.name0 = Mid(rubtext1, 10, 40)
                IvTopRec0.first0 = Mid(rubtext2, 1, 15)
                IvTopRec0.contact0 = Mid(rubtext2, 16, 30)
                IvTopRec0.add0 = Mid(rubtext2, 46, 40)
                IvTopRec0.city0 = Mid(rubtext2, 86, 30)
                IvTopRec0.post0 = Mid(rubtext2, 116, 8)
                '37
                IvTopRec0.Dadd0 = Mid(rubtext2, 2567, 40)
                IvTopRec0.Dcity0 = Mid(rubtext2, 2607, 30)
                IvTopRec0.Dpost0 = Mid(rubtext2, 2637, 8)
                IvTopRec0.add2tag0 = Mid(rubtext1, 147, 1)
                '37  end
                IvTopRec0.sentEmail0 = "0"   '
                IvTopRec0.ph0 = Mid(rubtext1, 62, 14)
                IvTopRec0.fax0 = Mid(rubtext2, 136, 14)
                IvTopRec0.MOB0 = "   "
                IvTopRec0.term0 = Mid(rubtext1, 59, 2)
                IvTopRec0.rate0 = Mid(rubtext2, 180, 1)
                IvTopRec0.md0 = Mid(rubtext1, 110, 1)       ' invoices per month
                IvTopRec0.IDay0 = Mid(rubtext1, 50, 2)
                IvTopRec0.IMonth0 = Mid(rubtext1, 52, 2)
                IvTopRec0.IYear0 = Mid(rubtext1, 54, 4)
                IvTopRec0.order0 = Mid(rubtext1, 97, 13)
                IvTopRec0.spare10 = Mid(rubtext1, 127, 16)   '
                IvTopRec0.code0 = Mid(rubtext1, 117, 10)     ' expand of code
                IvTopRec0.job0 = Mid(rubtext1, 111, 6)
                IvTopRec0.taxnum0 = Mid(rubtext2, 124, 12)      ' extended to 12
                IvTopRec0.crdate0 = Mid(rubtext1, 148, 8)
                IvTopRec0.invTotal0 = Mid(rubtext1, 86, 11)
                IvTopRec0.PartPaid0 = Mid(rubtext1, 76, 10)            '76
                IvTopRec0.LabourTot0 = Mid(rubtext2, 160, 10)
                IvTopRec0.invtaxtot0 = Mid(rubtext1, 156, 10)
                IvTopRec0.ProfitXTaxTot0 = Mid(rubtext2, 170, 10)
                IvTopRec0.pointBAL0 = "0 "
                IvTopRec0.Staff0 = Space(3)  'new w81f
                IvTopRec0.PaymentType0 = Space(10) ' new w81f
                IvTopRec0.locktag0 = "0"
                IvTopRec0.doctag0 = "0"  ' new w8 attachment
                IvTopRec0.hiretag0 = "0" ' not used in part invoice so hire lock tag is the same as invoice lock tag
                IvTopRec0.ArayRecNum0 = Space(5)
                IvTopRec0.time0 = Space(5)  ' new w8 ivtoprec add 2 spar 5    only for pf recs
                IvTopRec0.pda0 = Space(5)  ' new w8 ivtoprec add 2 spar 5    only for pf recs
                IvTopRec0.Used0 = Space(8)

                ' The header is written at H, the same position the lines use in the other file,
                ' and that shared position links the two.
                FilePut(3, IvTopRec0, H)

                For Y = 0 To 19
                    IvBot10.linePg10(Y).recordNum0 = Mid(rubtext2, 193 + Y * 119, 5)
                    IvBot10.linePg10(Y).FileName0 = Mid(rubtext2, 185 + Y * 119, 8)
                    IvBot10.linePg10(Y).Qty0 = Mid(rubtext2, 273 + Y * 119, 6)
                    IvBot10.linePg10(Y).partnum0 = Mid(rubtext2, 198 + Y * 119, 15)
                    IvBot10.linePg10(Y).partname0 = Mid(rubtext2, 213 + Y * 119, 45)
                    IvBot10.linePg10(Y).Points0 = "0 "
                    IvBot10.linePg10(Y).cost0 = Mid(rubtext2, 263 + Y * 119, 10)
                    IvBot10.linePg10(Y).tax0 = Mid(rubtext2, 281 + Y * 119, 4)
                    IvBot10.linePg10(Y).TaxBeforMarkup0 = Mid(rubtext2, 293 + Y * 119, 1)
                    price = Val(IvBot10.linePg10(Y).cost0)
                    '
                    markup = (price * (Val(Mid(rubtext2, 285 + Y * 119, 8)) / 100))
                    ' The selling price applies the markup percent and the tax percent to cost.
                    ' With cost 10, markup 50 and tax 10: when TaxBeforMarkup0 is nonzero, tax is
                    ' taken on cost, giving 10 + 5 + 1 = 16.00. Otherwise tax is taken on the
                    ' marked-up 15, giving 16.50.
                    If Val(IvBot10.linePg10(Y).TaxBeforMarkup0) <> 0 Then
                        tax = price * (Val(IvBot10.linePg10(Y).tax0) / 100)
                        price = price + markup ' apply markup before tax calc
                    Else
                        price = price + markup ' markap was not taxed
                        tax = price * Val(IvBot10.linePg10(Y).tax0) / 100
                    End If
                    price = price + tax

                    ' The price is stored as text with two decimals.
                    IvBot10.linePg10(Y).Sell0 = Format(price, "0.00")

                    IvBot10.linePg10(Y).Retail0 = Mid(rubtext2, 294 + Y * 119, 10)
                    IvBot10.linePg10(Y).bin0 = Space(6)
                    IvBot10.linePg10(Y).linkQty0 = Space(6)
                    IvBot10.linePg10(Y).spare0 = ""
                Next
                ' All 20 lines are written at position H as one record.
                FilePut(1, IvBot10.linePg10, H)
            End If
            rubtext1 = ""
            rubtext2 = ""
        Next
        On Error Resume Next
        FileClose(3)
        FileClose(1)
        rub3 = Nothing
        rub4 = Nothing
        file1.Close()
        file2.Close()
        Exit Sub
LoadErr:
        ' Error 70 retries after a pause. Other errors close all files and report the record
        ' reached.
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        Reset()
        MsgBox(ToName & "  " & Str(H) & " Record could not be loaded " & Err.Description)
        On Error Resume Next  ' Force no error message
        rub3 = Nothing
        rub4 = Nothing
        file1.Close()
        file2.Close()
        FileClose(3)
        FileClose(1)
        endi = 0
    End Sub
    ''' <summary>
    ''' Imports continuation pages of invoice lines. Each fln-character record of fromname holds 60
    ''' lines of 119 characters starting at column 1, written to ToName at position H as one
    ''' linePg20 array. The first record is skipped. Selling prices use the same markup and tax rule
    ''' as invtopLOAD.
    ''' </summary>
    Public Sub invbot2LOAD(ByVal fromname As String, ByVal ToName As String, ByVal pre As String, ByVal fln As Integer, ByVal Tln As Integer)
        Dim jj As Long
        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        importForm.FileListBox.Refresh()
        ' linePg20 holds 60 lines, indexes 0 to 59.
        ReDim IvBot20.linePg20(59)
        importForm.counterlabel.Text = "0 " & fromname
        Dim Y As Integer
        Dim price, markup, tax As Decimal
        jj = 1
        Dim file2 As New System.IO.FileStream(fromname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        jj = file2.Length


        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars(0) As Char
        Dim datumname As String
        Dim H As Integer
        Dim j1 As Long
        H = -1
        CNT = 0
        datumname = ""
        For j1 = 1 To jj
            rub1.ReadBlock(chars, 0, 1)
            If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars), 1, 1)))) = 0 Then
                datumname = datumname & " "
            Else
                datumname = datumname & Mid(New String(chars), 1, 1)

            End If

            CNT = CNT + 1
            If CNT = fln Then
                H = H + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = H.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If

                If H > 0 Then
                    For Y = 0 To 59
                        IvBot20.linePg20(Y).recordNum0 = Mid(datumname, 9 + Y * 119, 5)
                        IvBot20.linePg20(Y).FileName0 = Mid(datumname, 1 + Y * 119, 8)
                        IvBot20.linePg20(Y).Qty0 = Mid(datumname, 89 + Y * 119, 6)
                        IvBot20.linePg20(Y).partnum0 = Mid(datumname, 14 + Y * 119, 15)
                        IvBot20.linePg20(Y).partname0 = Mid(datumname, 29 + Y * 119, 45)
                        IvBot20.linePg20(Y).Points0 = "0 "
                        IvBot20.linePg20(Y).cost0 = Mid(datumname, 79 + Y * 119, 10)
                        IvBot20.linePg20(Y).tax0 = Mid(datumname, 97 + Y * 119, 4)
                        IvBot20.linePg20(Y).TaxBeforMarkup0 = Mid(datumname, 109 + Y * 119, 1)
                        price = Val(IvBot20.linePg20(Y).cost0)
                        '
                        markup = (price * (Val(Mid(datumname, 101 + Y * 119, 8)) / 100))    'the markup
                        ' Tax is taken on cost when the flag is nonzero, and on cost plus markup
                        ' otherwise; the worked example is in invtopLOAD.
                        If Val(IvBot20.linePg20(Y).TaxBeforMarkup0) <> 0 Then
                            tax = price * (Val(IvBot20.linePg20(Y).tax0) / 100)        'the tax
                            price = price + markup
                        Else
                            price = price + markup
                            tax = price * Val(IvBot20.linePg20(Y).tax0) / 100   '  tax applied after markup
                        End If
                        price = price + tax ' the selling

                        IvBot20.linePg20(Y).Sell0 = Format(price, "0.00")
                        IvBot20.linePg20(Y).Retail0 = Mid(datumname, 110 + Y * 119, 10)
                        IvBot20.linePg20(Y).bin0 = Space(6)
                        IvBot20.linePg20(Y).linkQty0 = Space(6)
                        IvBot20.linePg20(Y).spare0 = ""
                    Next
                    ' All 60 lines are written at position H as one record.
                    FilePut(1, IvBot20.linePg20, H)
                End If

                datumname = ""
                CNT = 0
            End If
        Next
        FileClose(1)

        rub1 = Nothing
        If file2 IsNot Nothing Then file2.Close()
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        rub1 = Nothing
        Reset()
        If file2 IsNot Nothing Then file2.Close()
        FileClose(1)
        MsgBox(ToName & "  " & Str(H) & " Record could not be loaded " & Err.Description)

        jj = 0
    End Sub
    ''' <summary>
    ''' Uses the same two-file scheme as invtopLOAD for orders, writing lines to pre &amp;
    ''' "ordbot.iv4". The layout differs: lines are 117 characters apart, the page length is at
    ''' 2525, and the linked account is always "0". Selling prices are left blank instead of being
    ''' calculated.
    ''' </summary>
    Public Sub ordtopLOAD(ByVal fTname As String, ByVal fBName As String, ByVal ToName As String, ByVal pre As String, ByVal fTln As Integer, ByVal fBln As Integer, ByVal Tln As Integer)

        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        importForm.counterlabel.Text = "0 " & fTname
        importForm.FileListBox.Refresh()
        ReDim IvBot10.linePg10(19)
        FileOpen(3, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)

        FileOpen(1, NetPath & Trim(pre) & "ordbot.iv4", OpenMode.Random, , OpenShare.LockReadWrite, IvbotLn)
        Dim file1 As New System.IO.FileStream(fTname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        Dim file2 As New System.IO.FileStream(fBName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        Dim rub3 As New System.IO.StreamReader(file1)
        Dim rub4 As New System.IO.StreamReader(file2)
        Dim chars1(0) As Char
        Dim chars2(0) As Char
        Dim j As Long
        Dim endi As Integer
        Dim rubtext1, rubtext2 As String
        Dim H As Integer
        Dim Y As Integer

        ' The pass count is the top file's length divided by fTln, rounded.
        endi = Format(file1.Length / fTln, "0")
        H = -1
        CNT = 0
        rubtext1 = ""
        rubtext2 = ""
        For CNT = 1 To endi
            j = 0
            For j = 1 To fTln
                rub3.ReadBlock(chars1, 0, 1)
                If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars1), 1, 1)))) = 0 Then
                    rubtext1 = rubtext1 & " "
                Else
                    rubtext1 = rubtext1 & Mid(New String(chars1), 1, 1)
                End If
            Next
            j = 0
            For j = 1 To fBln
                rub4.ReadBlock(chars2, 0, 1)
                If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars2), 1, 1)))) = 0 Then
                    rubtext2 = rubtext2 & " "
                Else
                    rubtext2 = rubtext2 & Mid(New String(chars2), 1, 1)
                End If
            Next

            H = H + 1
            If H > 0 Then
                counta = counta + 1
                If counta > 50 Then
                    counta = 1
                    importForm.counterlabel.Text = H.ToString & " " & fTname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If

                IvTopRec0.recordnum0 = Trim(Format(H, "00000"))
                IvTopRec0.IPre0 = pre
                IvTopRec0.Stat0 = Mid(rubtext1, 5, 1)
                If IvTopRec0.Stat0 = "Y" Then IvTopRec0.Stat0 = "P"
                If Mid(rubtext1, 61, 1) = "Y" Then IvTopRec0.printStat0 = "1" Else IvTopRec0.printStat0 = "0" '61
                IvTopRec0.PageLen0 = Mid(rubtext2, 2525, 2)
                IvTopRec0.Page2recnum0 = Val(Mid(rubtext2, 181, 4)).ToString & " "
                ' Orders take the account from columns 6-9 only.
                IvTopRec0.Actnum0 = Mid(rubtext1, 6, 4)
                IvTopRec0.LinkedActnum0 = "0"

                IvTopRec0.name0 = Mid(rubtext1, 10, 40)
                IvTopRec0.first0 = Mid(rubtext2, 1, 15)
                IvTopRec0.contact0 = Mid(rubtext2, 16, 30)
                IvTopRec0.add0 = Mid(rubtext2, 46, 40)
                IvTopRec0.city0 = Mid(rubtext2, 86, 30)
                IvTopRec0.post0 = Mid(rubtext2, 116, 8)
                '37
                IvTopRec0.Dadd0 = Mid(rubtext2, 2527, 40)
                IvTopRec0.Dcity0 = Mid(rubtext2, 2567, 30)
                IvTopRec0.Dpost0 = Mid(rubtext2, 2597, 8)
                IvTopRec0.add2tag0 = Mid(rubtext1, 117, 1)
                '37  end
                IvTopRec0.sentEmail0 = "0"   '
                IvTopRec0.ph0 = Mid(rubtext1, 62, 14)
                IvTopRec0.fax0 = Mid(rubtext2, 136, 14)
                IvTopRec0.MOB0 = "   "
                IvTopRec0.term0 = Mid(rubtext1, 59, 2)
                IvTopRec0.rate0 = Mid(rubtext2, 180, 1)
                IvTopRec0.md0 = Mid(rubtext1, 110, 1)       ' invoices per month
                IvTopRec0.IDay0 = Mid(rubtext1, 50, 2)
                IvTopRec0.IMonth0 = Mid(rubtext1, 52, 2)
                IvTopRec0.IYear0 = Mid(rubtext1, 54, 4)
                IvTopRec0.order0 = Mid(rubtext1, 98, 12)
                IvTopRec0.spare10 = "  "
                IvTopRec0.code0 = "  "
                IvTopRec0.job0 = Mid(rubtext1, 111, 6)
                IvTopRec0.taxnum0 = Mid(rubtext2, 124, 12)      ' extended to 12
                ' The creation date is built as year, month, day, so "2004", "07" and "15" give
                ' "20040715".
                IvTopRec0.crdate0 = IvTopRec0.IYear0 & IvTopRec0.IMonth0 & IvTopRec0.IDay0
                IvTopRec0.invTotal0 = Trim(Mid(rubtext1, 86, 12)) & " "
                IvTopRec0.PartPaid0 = Mid(rubtext1, 76, 10)
                IvTopRec0.LabourTot0 = Mid(rubtext2, 160, 10)
                ' The tax total comes from the bottom record here, columns 150-159, where
                ' invtopLOAD takes it from the top record.
                IvTopRec0.invtaxtot0 = Mid(rubtext2, 150, 10)
                IvTopRec0.ProfitXTaxTot0 = Mid(rubtext2, 170, 10)
                IvTopRec0.pointBAL0 = "0 "
                IvTopRec0.Staff0 = Space(3)  'new w81f
                IvTopRec0.PaymentType0 = Space(10) ' new w81f
                IvTopRec0.locktag0 = "0"
                IvTopRec0.doctag0 = "0"  ' new w8 attachment
                IvTopRec0.hiretag0 = "0" ' not used in part invoice so hire lock tag is the same as invoice lock tag
                IvTopRec0.ArayRecNum0 = Space(5)
                IvTopRec0.time0 = Space(5)  ' new w8 ivtoprec add 2 spar 5    only for pf recs
                IvTopRec0.pda0 = Space(5)  ' new w8 ivtoprec add 2 spar 5    only for pf recs
                IvTopRec0.Used0 = Space(8)
                FilePut(3, IvTopRec0, H)

                For Y = 0 To 19
                    IvBot10.linePg10(Y).recordNum0 = Mid(rubtext2, 193 + Y * 117, 5)
                    IvBot10.linePg10(Y).FileName0 = Mid(rubtext2, 185 + Y * 117, 8)
                    IvBot10.linePg10(Y).Qty0 = Mid(rubtext2, 281 + Y * 117, 6)
                    IvBot10.linePg10(Y).partnum0 = Mid(rubtext2, 198 + Y * 117, 15)
                    IvBot10.linePg10(Y).partname0 = Mid(rubtext2, 213 + Y * 117, 45)
                    IvBot10.linePg10(Y).Points0 = "0 "
                    IvBot10.linePg10(Y).cost0 = Mid(rubtext2, 271 + Y * 117, 10)
                    IvBot10.linePg10(Y).tax0 = Mid(rubtext2, 289 + Y * 117, 4)
                    IvBot10.linePg10(Y).TaxBeforMarkup0 = Mid(rubtext2, 301 + Y * 117, 1)
                    ' Sell0 is left as a space, and no price is calculated for order lines.
                    IvBot10.linePg10(Y).Sell0 = " "  'old type of calc for change
                    IvBot10.linePg10(Y).Retail0 = Mid(rubtext2, 263 + Y * 117, 8)
                    IvBot10.linePg10(Y).bin0 = Space(6)
                    IvBot10.linePg10(Y).linkQty0 = Space(6)
                    IvBot10.linePg10(Y).spare0 = ""
                Next
                FilePut(1, IvBot10.linePg10, H)
            End If
            rubtext1 = ""
            rubtext2 = ""
        Next
        FileClose(3)
        FileClose(1)
        rub3 = Nothing
        rub4 = Nothing
        If file1 IsNot Nothing Then file1.Close()
        If file2 IsNot Nothing Then file2.Close()
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        rub3 = Nothing
        rub4 = Nothing
        Reset()
        '
        If file1 IsNot Nothing Then file1.Close()
        If file2 IsNot Nothing Then file2.Close()
        FileClose(3)
        FileClose(1)
        MsgBox(ToName & "  " & Str(H) & " Record could not be loaded " & Err.Description)
        endi = 0

    End Sub
    ''' <summary>
    ''' Order counterpart of invbot2LOAD: 60 lines of 117 characters per record from column 1, with
    ''' Sell0 left blank.
    ''' </summary>
    Public Sub ordbot2LOAD(ByVal fromname As String, ByVal ToName As String, ByVal pre As String, ByVal fln As Integer, ByVal Tln As Integer)
        Dim jj As Long
        On Error GoTo LoadErr ' on error find out what is wrong and fix it

        importForm.FileListBox.Refresh()
        ReDim IvBot20.linePg20(59)

        importForm.counterlabel.Text = "0 " & fromname
        Dim Y As Integer
        jj = 1

        Dim file2 As New System.IO.FileStream(fromname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        jj = file2.Length


        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars(0) As Char
        Dim datumname As String
        Dim H As Integer
        Dim j1 As Long
        H = -1
        CNT = 0
        datumname = ""
        For j1 = 1 To jj
            rub1.ReadBlock(chars, 0, 1)
            If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars), 1, 1)))) = 0 Then
                datumname = datumname & " "
            Else
                datumname = datumname & Mid(New String(chars), 1, 1)

            End If

            CNT = CNT + 1
            If CNT = fln Then
                H = H + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = H.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If

                If H > 0 Then
                    For Y = 0 To 59
                        IvBot20.linePg20(Y).recordNum0 = Mid(datumname, 9 + Y * 117, 5)
                        IvBot20.linePg20(Y).FileName0 = Mid(datumname, 1 + Y * 117, 8)
                        IvBot20.linePg20(Y).Qty0 = Mid(datumname, 97 + Y * 117, 6)
                        IvBot20.linePg20(Y).partnum0 = Mid(datumname, 14 + Y * 117, 15)
                        IvBot20.linePg20(Y).partname0 = Mid(datumname, 29 + Y * 117, 45)
                        IvBot20.linePg20(Y).Points0 = "0 "
                        IvBot20.linePg20(Y).cost0 = Mid(datumname, 87 + Y * 117, 10)
                        IvBot20.linePg20(Y).tax0 = Mid(datumname, 105 + Y * 117, 4)
                        IvBot20.linePg20(Y).TaxBeforMarkup0 = Mid(datumname, 117 + Y * 117, 1)
                        IvBot20.linePg20(Y).Sell0 = " "   'old calc for sell
                        IvBot20.linePg20(Y).Retail0 = Mid(datumname, 79 + Y * 117, 8)
                        IvBot20.linePg20(Y).bin0 = Space(6)
                        IvBot20.linePg20(Y).linkQty0 = Space(6)
                        IvBot20.linePg20(Y).spare0 = ""
                    Next
                    FilePut(1, IvBot20.linePg20, H)
                End If


                datumname = ""
                CNT = 0
            End If
        Next
        FileClose(1)

        rub1 = Nothing
        If file2 IsNot Nothing Then file2.Close()
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        rub1 = Nothing
        Reset()
        If file2 IsNot Nothing Then file2.Close()
        FileClose(1)
        MsgBox(ToName & "  " & Str(H) & " Record could not be loaded " & Err.Description)

        jj = 0
    End Sub
    ''' <summary>
    ''' Imports parts from two files read side by side: top records of fTln characters and bottom
    ''' records of fBln characters. Parts go into ToName on file 3 at record H, skipping the first
    ''' pair. Three price tiers are computed from the cost and the markup percents at bottom columns
    ''' 15, 23 and 31. Picture files named in the record are copied into NetPath's Pictures folder.
    ''' </summary>
    Public Sub partsLOAD(ByVal fTname As String, ByVal fBName As String, ByVal ToName As String, ByVal endi As Integer, ByVal fTln As Integer, ByVal fBln As Integer, ByVal Tln As Integer)
        Dim checkornot As String
        On Error GoTo LoadErr ' on error find out what is wrong and fix it
        importForm.FileListBox.Refresh()
        importForm.counterlabel.Text = "0 " & fTname
        FileOpen(3, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        Dim price, markup, tax As Decimal
        Dim H As Integer
        Dim file1 As New System.IO.FileStream(fTname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        Dim file2 As New System.IO.FileStream(fBName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        Dim rub3 As New System.IO.StreamReader(file1)
        Dim rub4 As New System.IO.StreamReader(file2)
        Dim chars1(0) As Char
        Dim chars2(0) As Char
        Dim j As Long
        Dim rubtext1, rubtext2 As String

        '
        endi = Format(file1.Length / fTln, "0")
        H = -1
        CNT = 0
        rubtext1 = ""
        rubtext2 = ""
        For CNT = 1 To endi
            j = 0
            For j = 1 To fTln
                rub3.ReadBlock(chars1, 0, 1)
                ' The allowed set here also keeps slashes, the backslash and the double quote.
                If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~/\" & Chr(34), UCase(Mid(New String(chars1), 1, 1)))) = 0 Then
                    rubtext1 = rubtext1 & " "
                Else
                    rubtext1 = rubtext1 & Mid(New String(chars1), 1, 1)
                End If
            Next
            j = 0
            For j = 1 To fBln
                rub4.ReadBlock(chars2, 0, 1)
                If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~/\" & Chr(34), UCase(Mid(New String(chars2), 1, 1)))) = 0 Then
                    rubtext2 = rubtext2 & " "
                Else
                    rubtext2 = rubtext2 & Mid(New String(chars2), 1, 1)
                End If
            Next
            '
            '
            H = H + 1
            If H > 0 Then
                counta = counta + 1
                If counta > 50 Then
                    counta = 1
                    importForm.counterlabel.Text = H.ToString & " " & fTname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                ' recordNum0 is H without padding, so record 7 gives "7".
                partrec0.recordNum0 = Format(H, "####0")
                ' Part and catalogue numbers are upper-cased and padded to 15 and 20 characters.
                partrec0.partnum0 = UCase(Trim(Mid(rubtext1, 11, 15))).PadRight(15)
                partrec0.catalogNum0 = UCase(Trim(Mid(rubtext1, 76, 15))).PadRight(20)
                partrec0.groupNam0 = BCaseF(Trim(Mid(rubtext1, 1, 10)), 1).PadRight(15)
                partrec0.partname0 = Trim(Mid(rubtext1, 26, 45)).PadRight(45)  'was 50
                partrec0.LinkPartNum0 = "     "
                partrec0.LinkPartrecnum0 = " "  '  -- fld24
                partrec0.LinkPartQut0 = " "
                ' buy0 and cost0 both hold the number at bottom columns 1-10, normalised by Val
                ' and Str, so "  012.50" becomes "12.5 ".
                partrec0.buy0 = Trim(Str(Val(Mid(rubtext2, 1, 10)))) & " "
                partrec0.cost0 = Trim(Str(Val(Mid(rubtext2, 1, 10)))) & " "  ' -- thhis is cost price
                partrec0.tax0 = Trim(Str(Val(Mid(rubtext2, 11, 4)))) & " "

                partrec0.TaxBeforMarkup0 = Val(Mid(rubtext2, 127, 2)).ToString  ' new w8f  
                partrec0.Points0 = "1"

                ' When TaxBeforMarkup0 is nonzero, tax is taken on cost alone: cost 10, markup 20
                ' and tax 10 give 10 + 2 + 1 = 13.00. Otherwise tax is taken on the marked-up 12,
                ' giving 13.20.
                price = Val(partrec0.cost0)
                markup = (price * (Val(Mid(rubtext2, 15, 8)) / 100))
                If Val(partrec0.TaxBeforMarkup0) <> 0 Then
                    tax = price * (Val(partrec0.tax0) / 100)
                    price = price + markup + tax
                Else
                    price = price + markup ' markap was not taxed
                    tax = price * Val(partrec0.tax0) / 100
                    price = price + tax
                End If
                ' This first tier uses the markup at bottom columns 15-22.
                partrec0.wholeSale0 = Format(price, "0.00") & " "  'mup1
                price = Val(partrec0.cost0)
                ' The second tier uses the markup at columns 23-30.
                markup = (price * (Val(Mid(rubtext2, 23, 8)) / 100))
                If Val(partrec0.TaxBeforMarkup0) <> 0 Then
                    tax = price * (Val(partrec0.tax0) / 100)
                    price = price + markup + tax
                Else
                    price = price + markup ' markap was not taxed
                    tax = price * Val(partrec0.tax0) / 100
                    price = price + tax
                End If
                partrec0.Bulk0 = Format(price, "0.00") & " "  'mup2
                ' Trade0 gets the same second-tier price as Bulk0.
                partrec0.Trade0 = Format(price, "0.00") & " "  'mup3
                price = Val(partrec0.cost0)
                ' The retail tier uses the markup at columns 31-38.
                markup = (price * (Val(Mid(rubtext2, 31, 8)) / 100))
                If Val(partrec0.TaxBeforMarkup0) <> 0 Then
                    tax = price * (Val(partrec0.tax0) / 100)
                    price = price + markup + tax
                Else
                    price = price + markup ' markap was not taxed
                    tax = price * Val(partrec0.tax0) / 100
                    price = price + tax
                End If
                partrec0.Retail0 = Format(price, "0.00") & " "     '  mup4
                ' The second set of price fields starts as a copy of the first.
                partrec0.buy20 = partrec0.buy0
                partrec0.cost20 = partrec0.cost0
                partrec0.RBPoints0 = partrec0.Points0
                partrec0.wholeSale20 = partrec0.wholeSale0

                partrec0.bulk20 = partrec0.Bulk0

                partrec0.Trade20 = partrec0.Trade0
                partrec0.Retail20 = partrec0.Retail0
                partrec0.RollBackCode0 = " "
                partrec0.PartDate0 = Trim(Mid(rubtext2, 73, 5)) & " " 'fld41
                partrec0.Musthave0 = "0"
                ' The last four characters of the trimmed 50-character name area carry marker
                ' symbols. "BOLT ~^" gives "T ~^", which sets AskQut0 and AskPrice0 to "1".
                checkornot = Right("    " & Trim(Mid(rubtext1, 26, 50)), 4)
                If checkornot.IndexOf("~") >= 0 Then partrec0.AskQut0 = "1" Else partrec0.AskQut0 = "0" '  qty
                If checkornot.IndexOf("^") >= 0 Then partrec0.AskPrice0 = "1" Else partrec0.AskPrice0 = "0" ' price
                If checkornot.IndexOf("*") >= 0 Then partrec0.AskDiscount0 = "1" Else partrec0.AskDiscount0 = "0" ' discount
                If checkornot.IndexOf("@") >= 0 Then partrec0.AskCostAt0 = "1" Else partrec0.AskCostAt0 = "0" ' cost at
                ' Stock is padded or cut to exactly 8 characters.
                partrec0.Stock0 = Mid(Trim(Mid(rubtext2, 57, 6)) & "        ", 1, 8)
                partrec0.NormHeld0 = Trim(Mid(rubtext2, 45, 6)) & " "
                partrec0.ReOrderAt0 = Trim(Mid(rubtext2, 51, 6)) & " "
                partrec0.PerPack0 = Trim(Mid(rubtext2, 39, 6)) & " "
                partrec0.backord0 = " "
                partrec0.OnOrder0 = Trim(Mid(rubtext2, 222, 6)) & " "
                partrec0.bin0 = " "
                partrec0.AddValInStock0 = Trim(Mid(rubtext2, 126, 1)) & " "
                ' Any value other than "Y" becomes "N".
                If Trim(partrec0.AddValInStock0) <> "Y" Then partrec0.AddValInStock0 = "N"
                partrec0.minstk0 = "0"
                partrec0.Build0 = "0"
                partrec0.NoPrint0 = Trim(Mid(rubtext1, 111, 1)) & " "
                partrec0.Hire0 = "0"
                partrec0.TempTag0 = Trim(Mid(rubtext1, 110, 1)) & " "
                partrec0.SuppAct0 = Trim(Mid(rubtext1, 106, 4)) & " "
                '
                J = Val(Mid(rubtext2, 129, 2))
                ' Categories from 70 up are shifted by 31, as in the ledger import.
                If J > 69 Then J = J + 31
                partrec0.categoryNum0 = J.ToString & " "
                partrec0.partnote0 = Trim(Mid(rubtext2, 78, 48)).PadRight(50)
                ' The picture name is the 15 characters at 143 plus ".bmp", padded to 35; with a
                ' blank name, the value is ".bmp".
                partrec0.partpict0 = (Trim(Mid(rubtext2, 143, 15)) & ".bmp").PadRight(35)
                ' Errors in the picture copy are ignored, so a missing picture file does not stop
                ' the import.
                On Error Resume Next  ' Force If they do now exist no problem
                If Trim(partrec0.partpict0) <> "" Then
                    ' The source folder is the 30 characters at bottom column 158 when they are
                    ' present; otherwise it is frompath.
                    If Trim(Mid(rubtext2, 158, 30)) <> "" Then
                        FileCopy(Trim(Mid(rubtext2, 158, 30)) & Trim(partrec0.partpict0), NetPath & "Pictures\" & Trim(partrec0.partpict0))
                    Else
                        FileCopy(frompath & Trim(partrec0.partpict0), NetPath & "Pictures\" & Trim(partrec0.partpict0))

                    End If
                End If
                ' The main handler is restored before the write, so a failed write still reaches
                ' the error block.
                On Error GoTo LoadErr
                ' The part is written at H, so source pair n becomes part n-1.
                FilePut(3, partrec0, H)
            End If
            '
            rubtext1 = ""
            rubtext2 = ""
        Next
        FileClose(3)
        rub3 = Nothing
        rub4 = Nothing
        If file1 IsNot Nothing Then file1.Close()
        If file2 IsNot Nothing Then file2.Close()
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        rub3 = Nothing
        rub4 = Nothing
        Reset()
        If file1 IsNot Nothing Then file1.Close()
        If file2 IsNot Nothing Then file2.Close()
        FileClose(3)
        MsgBox(ToName & "  " & Str(H) & " Record could not be loaded " & Err.Description)
        endi = 0
    End Sub

    ''' <summary>
    ''' Imports per-part monthly sales into ToName: one 13-slot salesmonth0 array per source record
    ''' after the first, written at position H. Each record holds twelve 12-character quantities and
    ''' a thirteenth for slot 0, then twelve amounts and a thirteenth amount for slot 0.
    ''' </summary>
    Public Sub salesLOAD(ByVal fromname As String, ByVal ToName As String, ByVal endi As Integer, ByVal fln As Integer, ByVal Tln As Integer)
        Dim jj As Integer
        On Error GoTo LoadErr ' on error find out what is wrong and fix it
        importForm.counterlabel.Text = "0 " & fromname
        importForm.FileListBox.Refresh()
        ' ReDim to 12 gives slots 0 to 12. Months go to slots 1-12, and the extra figure goes to
        ' slot 0.
        ReDim salefileRec0.salesmonth0(12)
        endi = 1
        Dim jj1, j1 As Long
        Dim H As Integer
        Dim file2 As New System.IO.FileStream(fromname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 1)
        FileOpen(1, ToName, OpenMode.Random, , OpenShare.LockReadWrite, Tln)
        jj1 = file2.Length


        Dim rub1 As New System.IO.StreamReader(file2)
        Dim chars(0) As Char
        Dim datumname As String
        H = -1
        CNT = 0
        datumname = ""
        For j1 = 1 To jj1
            rub1.ReadBlock(chars, 0, 1)
            If (InStr("[ 1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ,.@^&*%$#-=+()_~", UCase(Mid(New String(chars), 1, 1)))) = 0 Then
                datumname = datumname & " "
            Else
                datumname = datumname & Mid(New String(chars), 1, 1)

            End If

            CNT = CNT + 1
            If CNT = fln Then
                H = H + 1
                counta = counta + 1
                If counta > 100 Then
                    counta = 1
                    importForm.counterlabel.Text = H.ToString & " " & fromname
                    importForm.counterlabel.Refresh()
                    Application.DoEvents()
                End If
                ' The first record (H = 0) is skipped.
                If H > 0 Then
                    J = 0
                    For jj = 0 To 11
                        ' Quantities fill columns 1-144 for months 1 to 12, and J steps by 12
                        ' through the record.
                        salefileRec0.salesmonth0(jj + 1).partsoldQut0 = Mid(datumname, 1 + J, 12)
                        J = J + 12
                    Next
                    ' Slot 0 gets the thirteenth quantity, columns 145-156.
                    salefileRec0.salesmonth0(0).partsoldQut0 = Mid(datumname, 1 + J, 12)
                    J = J + 12
                    For jj = 0 To 11
                        ' Amounts follow at columns 157-300 for months 1 to 12, and at 301-312 for
                        ' slot 0.
                        tem = Val(Mid(datumname, 1 + J, 12))
                        ' Cost and ex figures remove one eleventh of the amount, so 110.00 gives
                        ' 100.00 and 55.00 gives 50.00. partsold0 keeps the raw text.
                        tem = tem - (tem / 11)

                        salefileRec0.salesmonth0(jj + 1).partcost0 = Format(tem, "0.00")
                        salefileRec0.salesmonth0(jj + 1).partsold0 = Mid(datumname, 1 + J, 12)
                        salefileRec0.salesmonth0(jj + 1).partSoldEx0 = Format(tem, "0.00")
                        J = J + 12
                    Next
                    tem = Val(Mid(datumname, 1 + J, 12))
                    tem = tem - (tem / 11)

                    salefileRec0.salesmonth0(0).partcost0 = Format(tem, "0.00")
                    salefileRec0.salesmonth0(0).partsold0 = Mid(datumname, 1 + J, 12)
                    salefileRec0.salesmonth0(0).partSoldEx0 = Format(tem, "0.00")
                    ' All 13 slots are written at position H as one record.
                    FilePut(1, salefileRec0.salesmonth0, H)
                End If
                datumname = ""
                CNT = 0
            End If
        Next
        FileClose(1)

        rub1 = Nothing
        If file2 IsNot Nothing Then file2.Close()
        endi = H
        Exit Sub
LoadErr:
        If Err.Number = 70 Then   ' FILE IS LOKED
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If
        rub1 = Nothing
        Reset()
        If file2 IsNot Nothing Then file2.Close()
        FileClose(1)
        MsgBox(ToName & "  " & Str(H) & " Record could not be loaded " & Err.Description)

        endi = 0
    End Sub
    ''' <summary>
    ''' Rewrites the records of frompath &amp; openname into NetPath under the same base name with
    ''' extension .Run and record length 570. Each record keeps its first 290 characters, gets 80
    ''' spaces inserted, then takes the next 200 characters. araycnt returns the number written. A
    ''' missing or empty source returns without creating the target.
    ''' </summary>
    Public Sub updatePayrun(ByVal openname As String, ByRef araycnt As Integer, ByVal ln As Integer)
        Dim i As Integer = 0
        On Error GoTo loadErr
        Dim endi As Integer

        If System.IO.File.Exists(frompath & openname) = False Then
            endi = 0
            Exit Sub
        End If

        FileOpen(3, frompath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        ' File 3 is opened only to count records and is closed before the copy starts.
        endi = Format(LOF(3) / ln, "0")
        If endi = 0 Then
            FileClose(3)
            Exit Sub
        End If

        FileClose(3)

        ' The new name is openname up to its last dot plus ".Run", so "PAY01.DAT" gives
        ' "PAY01.Run".
        FileOpen(2, NetPath & Mid$(openname, 1, openname.LastIndexOf(".")) & ".Run", OpenMode.Random, , OpenShare.LockReadWrite, 570)
        endi = 1

        Dim file1 As New System.IO.FileStream(frompath & openname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite, ln)
        endi = file1.Length / ln
        Dim rub1 As New System.IO.StreamReader(file1)
        Dim chars(ln) As Char
        araycnt = 0
        Dim j1 As Integer
        For j1 = 1 To endi
            rub1.ReadBlock(chars, 0, ln)
            araycnt = araycnt + 1
            ' Characters 1-290 form the first part, 80 spaces form the second, and characters
            ' 291-490 form the third.
            tempnewpayrun0.paynew10 = Mid$(New String(chars), 1, 290)
            tempnewpayrun0.paynew20 = Space(80)
            tempnewpayrun0.paynew30 = Mid$(New String(chars), 291, 200)
            '
            FilePut(2, tempnewpayrun0, araycnt)

        Next
        rub1 = Nothing
        file1.Close()
        FileClose(2)
        Exit Sub
loadErr:
        If Err.Number = 70 Or Err.Number = 75 Then
            ' Lock errors wait one second and retry. The sixth failure in a row shows a
            ' system-modal prompt.
            Threading.Thread.Sleep(1000)
            i = i + 1
            If i = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number), vbOKCancel + vbYesNo + vbSystemModal, "File locked") = MsgBoxResult.Retry Then
                    i = 0
                    Resume
                End If
            Else
                Resume
            End If
        End If
        ' Other errors close the files and report the record index reached.
        rub1 = Nothing
        If file1 IsNot Nothing Then file1.Close()
        FileClose(2)

        MsgBox(openname & Str(j1) & " Record could not be loaded " & Err.Description)
        endi = 0
    End Sub

    ''' <summary>
    ''' Copies ledger records from frompath &amp; openname into NetPath under the first seven
    ''' characters of the name with extension .LG6, using record length ledln. Only records whose
    ''' total at columns 102-113 is nonzero are copied. They are written packed at positions 1, 2,
    ''' 3, while recnum0 keeps the source position, so gaps in recnum0 mark the skipped records.
    ''' </summary>
    Public Sub Load14Ledto16LG6(ByVal openname As String, ByRef araycnt As Integer, ByVal ln As Integer)
        Dim retry As Integer = 0
        On Error GoTo loadErr
        Dim endi As Integer

        If System.IO.File.Exists(frompath & openname) = False Then
            endi = 0
            Exit Sub
        End If

        FileOpen(3, frompath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Format(LOF(3) / ln, "0")
        If endi = 0 Then
            FileClose(3)
            Exit Sub
        End If

        FileClose(3)

        ' "ABCDEFG.L14" gives "ABCDEFG.LG6".
        FileOpen(2, NetPath & Mid$(openname, 1, 7) & ".LG6", OpenMode.Random, , OpenShare.LockReadWrite, ledln)
        endi = 1

        Dim file1 As New System.IO.FileStream(frompath & openname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite, ln)
        endi = file1.Length / ln
        Dim rub1 As New System.IO.StreamReader(file1)
        Dim chars(ln) As Char
        araycnt = 0
        For I = 1 To endi
            rub1.ReadBlock(chars, 0, ln)
            ' Mid reads the character buffer as text; a total of "0" or blank text gives 0, and
            ' the record is skipped.
            If Val(Mid(chars, 102, 12)) <> 0 Then
                araycnt = araycnt + 1
                ' recnum0 keeps the source position I, not the packed count.
                ledrec0.recnum0 = Trim(Str(I))
                ledrec0.cat0 = Mid(chars, 6, 3)
                ledrec0.mon0 = Mid(chars, 9, 2)
                ledrec0.year0 = Mid(chars, 11, 4)
                ledrec0.day0 = Mid(chars, 15, 2)
                ledrec0.nam0 = Mid(chars, 17, 30)
                ledrec0.dis0 = Mid(chars, 47, 30)
                ledrec0.inv0 = Mid(chars, 77, 12)
                ledrec0.chk0 = Mid(chars, 89, 10)
                ledrec0.BANK0 = Mid(chars, 99, 2)
                ledrec0.bkrec0 = Mid(chars, 101, 1)
                ' Totals get at least eight zero-padded whole digits and two decimals, so 1234.5
                ' becomes "00001234.50".
                ledrec0.RecTot0 = Format(Val(Mid(chars, 102, 12)), "#00000000.00")
                ledrec0.RecPer0 = Format(Val(Mid(chars, 114, 12)), "#00000000.00")
                ledrec0.order0 = Mid(chars, 126, 12)
                ledrec0.remit0 = Mid(chars, 138, 8)
                ledrec0.deposit0 = Format(Val(Mid(chars, 146, 8)), "#00000000")
                ledrec0.tax0 = Format(Val(Mid(chars, 154, 10)), "#000000.00")
                ledrec0.crdate0 = Mid(chars, 164, 6)
                ledrec0.bankname0 = Mid(chars, 170, 25)
                ledrec0.branchdep0 = Mid(chars, 195, 28)
                ledrec0.accountdep0 = Mid(chars, 223, 28)
                ' araynum0 is five digits with leading zeros, so 12 becomes "00012".
                ledrec0.araynum0 = Format(araycnt, "00000")
                ledrec0.reconDate0 = "          "
                ledrec0.AcctSuppNum0 = "00000"
                ledrec0.spare0 = " "
                FilePut(2, ledrec0, araycnt)

            End If
        Next
        rub1 = Nothing
        file1.Close()
        FileClose(2)
        Exit Sub
loadErr:
        If Err.Number = 70 Or Err.Number = 75 Then
            Threading.Thread.Sleep(1000)
            retry = retry + 1
            If retry = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number), vbOKCancel + vbYesNo + vbSystemModal, "File locked") = MsgBoxResult.Retry Then
                    retry = 0
                    Resume
                End If
            Else
                Resume
            End If
        End If
        rub1 = Nothing
        If file1 IsNot Nothing Then file1.Close()
        FileClose(2)

        MsgBox(openname & Str(I) & " Record could not be loaded " & Err.Description)
        endi = 0
    End Sub
    ''' <summary>
    ''' Copies each record of NetPath &amp; openname1 to the same position in NetPath &amp;
    ''' openname2. It keeps the first 338 characters and appends "12:00", the till number as two
    ''' digits and five spaces, so tillnum 3 adds "12:0003     ". A missing or empty source returns
    ''' without opening the target.
    ''' </summary>
    Public Sub Load21archivesSave22(ByVal openname1 As String, ByVal openname2 As String, ByVal ln1 As Integer, ByVal ln2 As Integer, ByVal tillnum As Integer)
        Dim retry As Integer = 0
        Dim recno As Integer = 0
        On Error GoTo loadErr
        Dim endi As Integer

        If System.IO.File.Exists(NetPath & openname1) = False Then
            endi = 0
            Exit Sub
        End If

        FileOpen(3, NetPath & openname1, OpenMode.Random, , OpenShare.LockReadWrite, ln1)
        endi = Format(LOF(3) / ln1, "0")

        If endi = 0 Then
            FileClose(3)
            Exit Sub
        End If

        FileClose(3)

        FileOpen(2, NetPath & openname2, OpenMode.Random, , OpenShare.LockReadWrite, ln2)
        endi = 1

        Dim file1 As New System.IO.FileStream(NetPath & openname1, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite, ln1)
        endi = file1.Length / ln1
        Dim rub1 As New System.IO.StreamReader(file1)
        Dim chars(ln1) As Char
        recno = 0
        For recno = 1 To endi
            rub1.ReadBlock(chars, 0, ln1)
            ' Two-digit till formatting turns 3 into "03" and 12 into "12".
            postopnew0.data0 = Mid$(New String(chars), 1, 338) & "12:00" & Format(tillnum, "00") & "     "
            FilePut(2, postopnew0, recno)
        Next
        rub1 = Nothing
        file1.Close()
        FileClose(2)
        Exit Sub
loadErr:
        If Err.Number = 70 Or Err.Number = 75 Then
            Threading.Thread.Sleep(1000)
            retry = retry + 1
            If retry = 6 Then
                If MsgBox(openname1 & " is " & Err.Description & " - " & Str(Err.Number), vbOKCancel + vbYesNo + vbSystemModal, "File locked") = MsgBoxResult.Retry Then
                    retry = 0
                    Resume
                End If
            Else
                Resume
            End If
        End If
        rub1 = Nothing
        If file1 IsNot Nothing Then file1.Close()
        FileClose(2)

        MsgBox(openname1 & Str(recno) & " Record could not be loaded " & Err.Description)
        endi = 0
    End Sub
    Public Sub LoadUserNameTo6(ByVal openname As String, ByRef araycnt As Integer, ByVal ln As Integer)
        Dim retry As Integer = 0
        On Error GoTo LoadErr
        Dim endi As Integer

        If System.IO.File.Exists(frompath & openname) = False Then
            endi = 0
            Exit Sub
        End If

        FileOpen(2, frompath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Format(LOF(2) / ln, "0")
        If endi = 0 Then
            FileClose(2)
            Exit Sub
        End If

        FileClose(2)

        ' The target uses the module record length Userln. The source was opened above only to
        ' check that it has records.
        FileOpen(2, memoPath & "username6.fil", OpenMode.Random, , OpenShare.LockReadWrite, Userln)
        '  we only want the names so pos 3 to 16 is all we need
        '
        endi = 1

        Dim file1 As New System.IO.FileStream(frompath & openname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite, ln)
        endi = file1.Length / ln
        Dim rub1 As New System.IO.StreamReader(file1)
        Dim chars(ln) As Char
        '

        For I = 1 To endi
            rub1.ReadBlock(chars, 0, ln)

            ' User numbers are two digits, so the 7th record gives "07".
            User0.userNum0 = Format(I, "00")
            User0.username0 = Mid(New String(chars), 3, 14)
            User0.userEmail0 = Space(50)
            User0.userpin0 = Space(4)
            FilePut(2, User0, I)

        Next
        rub1 = Nothing
        file1.Close()
        FileClose(2)
        Exit Sub
LoadErr:
        If Err.Number = 70 Or Err.Number = 75 Then
            Threading.Thread.Sleep(1000)
            retry = retry + 1
            If retry = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number), vbOKCancel + vbYesNo + vbSystemModal, "File locked") = MsgBoxResult.Retry Then
                    retry = 0
                    Resume
                End If
            Else
                Resume
            End If
        End If
        rub1 = Nothing
        If file1 IsNot Nothing Then file1.Close()
        FileClose(2)

        MsgBox(openname & Str(I) & " Record could not be loaded " & Err.Description)
        endi = 0
    End Sub
    ''' <summary>
    ''' Resets all five lines of contactaray0, indexes 0 to 4, to single spaces and "0" tags. The
    ''' array must already have five slots, which LoadCustAddContact ensures with ReDim.
    ''' </summary>
    Public Sub cleancontact()
        Dim Z As Integer
        For Z = 0 To 4
            contactaray0.cLine0(Z).cposition0 = " "
            contactaray0.cLine0(Z).contactname0 = " "
            contactaray0.cLine0(Z).cph0 = " "
            contactaray0.cLine0(Z).cfax0 = " "
            contactaray0.cLine0(Z).cMOB0 = " "
            contactaray0.cLine0(Z).cemail0 = " "
            contactaray0.cLine0(Z).ctype0 = "0"
            contactaray0.cLine0(Z).ctag0 = "0"
        Next
    End Sub
    Public Sub LoadCustAddContact(ByVal openname As String, ByRef endi As Integer, ByVal ln As Integer)
        Dim i As Integer = 0
        On Error GoTo loadErr
        FileOpen(2, NetPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Format(LOF(2) / ln, "0")

        If endi = 0 Then
            FileClose(2)
            Exit Sub
        End If
        FileClose(2)


        endi = 1

        Dim file1 As New System.IO.FileStream(NetPath & openname, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite, ln)
        endi = file1.Length / ln
        Dim rub1 As New System.IO.StreamReader(file1)
        Dim chars(ln) As Char
        ' ReDim creates the five slots that cleancontact and FilePut expect.
        ReDim contactaray0.cLine0(4)
        cleancontact()   ' initiate cleanup of the structire
        FileOpen(1, NetPath & Mid(openname, 1, 1) & "Namecont.bw1", OpenMode.Random, , OpenShare.LockReadWrite, 750)
        ' lines per account = 5
        Dim j1 As Integer
        For j1 = 1 To endi
            rub1.ReadBlock(chars, 0, ln)
            ' Contact name, phone, fax, mobile and e-mail come from columns 61, 169, 183, 197 and
            ' 310.
            contactaray0.cLine0(0).contactname0 = Mid(chars, 61, 30)
            contactaray0.cLine0(0).cph0 = Mid(chars, 169, 14)
            contactaray0.cLine0(0).cfax0 = Mid(chars, 183, 14)
            contactaray0.cLine0(0).cMOB0 = Mid(chars, 197, 14)
            contactaray0.cLine0(0).cemail0 = Mid(chars, 310, 48)
            contactaray0.cLine0(0).cposition0 = "Contact 1"
            contactaray0.cLine0(0).ctag0 = "0"
            contactaray0.cLine0(0).ctype0 = "0"
            ' The whole five-line array is written at position j1, the same position as the source
            ' account.
            FilePut(1, contactaray0.cLine0, j1)
        Next
        rub1 = Nothing
        FileClose(1)
        file1.Close()
        Exit Sub
loadErr:
        If Err.Number = 70 Or Err.Number = 75 Then
            Threading.Thread.Sleep(1000)
            i = i + 1
            If i = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number), vbOKCancel + vbYesNo + vbSystemModal, "File locked") = MsgBoxResult.Retry Then
                    i = 0
                    Resume
                End If
            Else
                Resume
            End If
        End If
        rub1 = Nothing
        If file1 IsNot Nothing Then file1.Close()
        FileClose(2)
        FileClose(1)
        MsgBox(openname & Str(j1) & " Record could not be loaded " & Err.Description)
        endi = 0
    End Sub
    ''' <summary>
    ''' Sets NetPath to the given folder when that folder contains catnames.fil, adding a trailing
    ''' backslash. For example, "D:\Data" becomes "D:\Data\" when "D:\Data\catnames.fil" exists.
    ''' </summary>
    Public Sub LoadNetPath(ByVal pathnew As String)
        On Error GoTo loadErr
        pathnew = Trim(pathnew)
        If Right(pathnew, 1) <> "\" Then pathnew = pathnew & "\"

        Dim tempfile As New System.IO.FileInfo(pathnew & "catnames.fil")
        ' When the file is missing, NetPath is cleared and control falls through into the block
        ' below without an error.
        If tempfile.Exists = False Then
            NetPath = ""
        Else
            NetPath = pathnew
            Exit Sub
        End If

' Every open file is closed. No ends the program. Yes shows a reminder and leaves NetPath empty.
loadErr:

        Reset() ' Force all open files to close
        If MsgBox(NetPath & vbCr & "Files were not found or Network not found. " & vbCr & "Press YES to fix or change" & vbCr & "Press NO to exit", vbCritical + vbYesNo + vbSystemModal, "Invalid Path or Network Path") = MsgBoxResult.Yes Then
        Else
            End
        End If

        MsgBox("Network path has been set but not saved to the Bizz Wizz Folder " & vbCr & CurDir() & vbCr & "PLEASE Check Company Setups.", vbCritical + vbQuestion + vbSystemModal)
        NetPath = ""
    End Sub
    ''' <summary>
    ''' Starts program as a new process in a normal window. With noDir 0, the name is taken relative
    ''' to the current folder; otherwise it is used as given. A failure only shows a message naming
    ''' the path.
    ''' </summary>
    Public Sub loadprogram(ByVal program As String, ByVal noDir As Integer, ByVal noMin As Integer)
        If noDir = 0 Then
            ' With noDir 0, "tool.exe" becomes the current folder plus "\tool.exe".
            Rub = CurDir() & "\" & program
        Else
            Rub = program
        End If
        On Error GoTo LoadErr ' on error find out what is wrong and fix it
        Dim P As New Process
        P.StartInfo.FileName = Rub
        P.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        P.Start()
        ' Disposing the Process object releases its handle, and the started program keeps running.
        P.Dispose()

        Exit Sub  ' jump out when done to stop error trap
LoadErr:
        On Error Resume Next
        MsgBox("PROGRAM FILE COULD NOT LOAD " & Rub)
    End Sub
    ''' <summary>
    ''' Opens helpfile from the help subfolder of the current folder in a maximized window, showing
    ''' a message naming the path if it cannot start.
    ''' </summary>
    Public Sub loadhelp(ByVal helpfile As String)
        Rub = CurDir() & "\help\" & helpfile
        On Error GoTo LoadErr ' on error find out what is wrong and fix it
        Dim P As New Process
        P.StartInfo.FileName = Rub
        P.StartInfo.WindowStyle = ProcessWindowStyle.Maximized
        P.Start()
        P.Dispose()

        Exit Sub  ' jump out when done to stop error trap
LoadErr:
        On Error Resume Next
        MsgBox("HELP FILES COULD NOT LOAD " & Rub)
    End Sub
End Module
