' Imports an older release's company data into the current company folder, which is chosen from
' Util.fil. The load step reads Util.fil and the per-computer pin setup, then takes the old
' version number from a prompt or from the command line, and sets up one of two routes. Versions 6
' to 13 use oldverBut, which runs OldVerIn.exe in C:\BW12Data\, and then OkImportBut, which
' converts that folder's output one file type at a time through RWmod. Versions 14 to 27 use
' v14to27But, which copies every file from a chosen folder and then applies only the upgrades the
' old version lacks. The routes share frompath, NetPath, Rub, credlimit, firstmonth and
' FileListBox; every step refills that list to enumerate files, and its selected Text names the
' file being worked on.
Imports System.IO

Public Class importForm
    ''' <summary>
    ''' Old version number chosen in Load. Once Load carries on past its checks, this is within 6 to
    ''' 27, and v14to27But_Click uses it to decide which upgrade passes run.
    ''' </summary>
    Private ver As Integer

    ''' <summary>
    ''' Runs the whole setup before the form shows: company selection, pin check, version choice and
    ''' the controls for the chosen route. The version prompt can loop back through askVersion, and
    ''' cancelling at several prompts ends the application from here, so the form may never appear.
    ''' </summary>
    Private Sub importForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim filename As String
        Dim Comdata, filln, part, typ As Integer
        Dim dirInfo As DirectoryInfo

        filename = "Util.fil"
        Comdata = 0
        filln = 1
        ' Fills Utilfile0, which supplies the computer number, the selected company and memo
        ' company numbers, up to ten company names and paths, and the Windows XP flag used below.
        RWmod.loadNoPath(filename, Comdata, filln, 2, utln)
        computer = Trim(Utilfile0.ComputerNum0)

        ' Val reads a missing or non-numeric company number as 0, and this line turns that into
        ' company 1.
        If Val(Utilfile0.CompanyNum0) = 0 Then Utilfile0.CompanyNum0 = "1"     ' safety if Util.fil has no company number

        ' Company numbers 1 to 10 each select their matching path and name pair. Any other number
        ' leaves NetPath and bizName as they were before this form loaded.
        If Val(Utilfile0.CompanyNum0) = 1 Then            ' RWmod.bizName = BIZZ  name     fn = For PIN file use later
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath10))
            RWmod.bizName = Trim(Utilfile0.Bname10)          ' RWmod.bizName = Company   name
        End If                     ' RWmod.NetPath = Company data path for use later
        If Val(Utilfile0.CompanyNum0) = 2 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath20))
            RWmod.bizName = Trim(Utilfile0.Bname20)
        End If
        If Val(Utilfile0.CompanyNum0) = 3 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath30))
            RWmod.bizName = Trim(Utilfile0.Bname30)
        End If
        If Val(Utilfile0.CompanyNum0) = 4 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath40))
            RWmod.bizName = Trim(Utilfile0.Bname40)
        End If
        If Val(Utilfile0.CompanyNum0) = 5 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath50))
            RWmod.bizName = Trim(Utilfile0.Bname50)
        End If
        If Val(Utilfile0.CompanyNum0) = 6 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath60))
            RWmod.bizName = Trim(Utilfile0.Bname60)
        End If
        If Val(Utilfile0.CompanyNum0) = 7 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath70))
            RWmod.bizName = Trim(Utilfile0.Bname70)
        End If
        If Val(Utilfile0.CompanyNum0) = 8 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath80))
            RWmod.bizName = Trim(Utilfile0.Bname80)
        End If
        If Val(Utilfile0.CompanyNum0) = 9 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath90))
            RWmod.bizName = Trim(Utilfile0.Bname90)
        End If
        If Val(Utilfile0.CompanyNum0) = 10 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath100))
            RWmod.bizName = Trim(Utilfile0.Bname100)
        End If

        ' The memo company defaults to the current company. For example, a memo number of 0 with
        ' company 4 sets memoPath from Bpath40. A memo number outside 1 to 10 leaves memoPath
        ' unset here.
        If Val(Utilfile0.memoCompanyNum0) = 0 Then Utilfile0.memoCompanyNum0 = Utilfile0.CompanyNum0
        If Val(Utilfile0.memoCompanyNum0) = 1 Then memoPath = Trim(Utilfile0.Bpath10)         ' Path for Memos .doc files
        If Val(Utilfile0.memoCompanyNum0) = 2 Then memoPath = Trim(Utilfile0.Bpath20)
        If Val(Utilfile0.memoCompanyNum0) = 3 Then memoPath = Trim(Utilfile0.Bpath30)
        If Val(Utilfile0.memoCompanyNum0) = 4 Then memoPath = Trim(Utilfile0.Bpath40)
        If Val(Utilfile0.memoCompanyNum0) = 5 Then memoPath = Trim(Utilfile0.Bpath50)
        If Val(Utilfile0.memoCompanyNum0) = 6 Then memoPath = Trim(Utilfile0.Bpath60)
        If Val(Utilfile0.memoCompanyNum0) = 7 Then memoPath = Trim(Utilfile0.Bpath70)
        If Val(Utilfile0.memoCompanyNum0) = 8 Then memoPath = Trim(Utilfile0.Bpath80)
        If Val(Utilfile0.memoCompanyNum0) = 9 Then memoPath = Trim(Utilfile0.Bpath90)
        If Val(Utilfile0.memoCompanyNum0) = 10 Then memoPath = Trim(Utilfile0.Bpath100)


        Utilfile0.CompanyNum0 = Trim(Utilfile0.CompanyNum0)   ' for Path need trim to show company number
        Me.Text = " Import - " & Trim(RWmod.bizName) & " / Company No. " & Utilfile0.CompanyNum0

        toPathLabel.Text = NetPath
        headerLabel.Text = "Import old Data to " & Trim(RWmod.bizName) & " Company " & Utilfile0.CompanyNum0

        ' group0 is filled from index 1; this form does not set index 0.
        group0(1) = "General"
        group0(2) = "Sales"
        group0(3) = "Capital"
        group0(4) = "Other"
        group0(5) = "Taxes"

        ' A blank or non-numeric XP flag gives 0 through Val.
        RWmod.winxp = Val(Utilfile0.windowsXP0)

        ' need to find path to load from first
        ' this will work for most users
        dirInfo = New System.IO.DirectoryInfo("c:\")         ' was C:\GarroNex on version 8 data system changed to C:\ for version 9
        ' DirectoryInfo.Exists is false only when drive C: cannot be found. After the warning the
        ' load carries on, and frompath keeps whatever value it held before.
        If Not dirInfo.Exists Then
            MsgBox("No C: Drive was found import may not be able to be done ", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal)

        Else
            frompath = "c:\"
        End If

        RWmod.FileFillList(FileListBox, frompath, "lhead.fil", 1)

        typ = 0
        part = 1

        ' The pin setup file is chosen per computer; for example, computer number 3 reads
        ' pinSetup3.fil. pinSetup0 is checked right after this load.
        Dim Pinsetupfile As String = "pinSetup" & computer & ".fil"      ' the user id for this computer  and check master pin or user pin is compulsary
        RWmod.loadone(Pinsetupfile, typ, part, 26, pinsetupln)
        Panel1.Left = 203
        Panel1.Top = 129
        Application.DoEvents()

        ' A non-zero master pin forces the password dialog. password is set to 1 before the dialog
        ' opens and checked after it returns; a value of 0 at that point ends the program before
        ' any version prompt.
        If Val(pinSetup0.pinMaster0) <> 0 Then

            PasswordForm.Label2.Text = "GarroNex Master Pin"
            password = 1

            PasswordForm.ShowDialog()
            ' The dialog ends by hiding itself, which under Mono leaves this form disabled.
            Me.Enabled = True
            If password = 0 Then
                Application.Exit()
                End
            End If
        End If

' The input-length check and the version-range check both jump back here, so each retry shows the
' overwrite warning again.
askVersion:

        ' The form runs interactively when there is no command line or when the command line
        ' begins with 26. Otherwise the first two characters give the version and the rest names
        ' the source folder. For example, 25D:\Old\Company2\ gives ver 25 here and, further down,
        ' FPathbox D:\Old\Company2\.
        If Trim(Command()) = "" Or Val(Mid(Command, 1, 2)) = 26 Then

            ' A reply of 2 (Cancel) ends the program. The menu is restarted only when the program
            ' was started without a command line.
            If MsgBox("THIS PROGRAM IS USED TO MOVE OR UPDATE DATA FILES FROM OLDER VERSIONS, ANY DATA ALREADY" _
                    & " ENTERED IN THIS VERSION MAY BE LOST AS OLD DATA WILL OVERWRITE IT.", MsgBoxStyle.OkCancel _
                    + MsgBoxStyle.Question + MsgBoxStyle.Critical) = 2 Then

                If Trim(Command()) = "" Then RWmod.loadprogram("Menu.exe", 0, 0)
                Application.Exit()
                End
            End If

            ' The default answer is 26. Cancelling returns an empty string, which Val reads as 0,
            ' and that sends the user back to the menu below.
            Rub = InputBox("Please TYPE the OLD VERSION NUMBER" & Chr(13) & " of GarroNex you have!" _
             & Chr(13) & "Eg: 6 , 7 , 8 ,..., 20 , 21 , 22 , 23 , 24 , 25 , 26." & Chr(13) & Chr(13) _
             & " Or 27 to just move Data. ", "Import Old Versions To 27", "26")

            ' Input longer than two characters, such as 123, is asked again. Two-character text
            ' that is not a clean number still passes; Val turns it into 0 or its leading digits,
            ' so 2a becomes 2.
            If Len(Trim(Rub)) > 2 Then GoTo askVersion

            ver = Val(Rub)

        Else                            ' move blind with all data

            ' Only the warning is shown on this branch; the version comes from the command line
            ' without a prompt.
            If MsgBox("THIS PROGRAM IS USED TO UPDATE DATA FILES FROM OLDER VERSIONS, ANY DATA ENTERED IN THIS VERSION MAY" _
                    & " BE LOST AS OLD VERSION DATA WILL OVERWRITE IT.", MsgBoxStyle.OkCancel + MsgBoxStyle.Question _
                    + MsgBoxStyle.Critical) = 2 Then
                Application.Exit()
                End
            End If

            ver = Val(Mid(Command(), 1, 2))         ' Older version being upgraded - to find the older Time Records file name and other files

        End If


        ' A version of 0 (cancelled, blank or non-numeric) or anything above 27 returns to the
        ' menu and ends the program. This happens even when a command line was given.
        If ver = 0 Or ver > 27 Then

            RWmod.loadprogram("Menu.exe", 0, 0)
            Application.Exit()
            End

        End If

        ' Versions 1 to 5 fall into the Else branch, show the help message and return to
        ' askVersion.
        If ver >= 6 And ver <= 27 Then           ' is a valid ver

        Else
            MsgBox("Ring GarroNex for help 0491570156")
            GoTo askVersion

        End If

        ' Versions 14 to 27 use the folder-copy route with folderPanel and v14to27But. Versions 6
        ' to 13 use the two-step conversion route, oldverBut followed by OkImportBut.
        If ver > 13 Then

            oldverBut.Visible = False
            OkImportBut.Visible = False
            v14to27But.Visible = True
            folderPanel.Top = 129
            folderPanel.Left = 10
            folderPanel.Visible = True
            FileListBox.Visible = False

            If ver = 14 Then
                v14to27But.Text = "STEP 3:  Import version14 to 27"
                ' The default source folder sits on the drive of the current directory.
                ' Mid(CurDir(), 1, 2) takes the drive letter and colon, such as D:, and appends
                ' the old version's folder, then Company and the trimmed company number, then a
                ' trailing backslash.
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex14\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 15 Then
                v14to27But.Text = "STEP 3:  Import version15 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex15\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 16 Then
                v14to27But.Text = "STEP 3:  Import version16 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex16\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 17 Then
                v14to27But.Text = "STEP 3:  Import version17 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex17\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 18 Then
                v14to27But.Text = "STEP 3:  Import version18 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex18\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 19 Then
                v14to27But.Text = "STEP 3:  Import version19 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex19\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 20 Then
                v14to27But.Text = "STEP 3:  Import version20 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex20\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 21 Then
                v14to27But.Text = "STEP 3:  Import version21 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex21\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 22 Then
                v14to27But.Text = "STEP 3:  Import version22 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex22\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 23 Then
                v14to27But.Text = "STEP 3:  Import version23 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex23\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 24 Then
                v14to27But.Text = "STEP 3:  Import version24 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex24\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 25 Then
                v14to27But.Text = "STEP 3:  Import version25 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex25\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            If ver = 26 Then
                v14to27But.Text = "STEP 3:  Import version26 to 27"
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex26\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If
            ' Version 27 only moves data, so its default source uses the version-26 folder layout.
            If ver = 27 Then
                v14to27But.Text = "STEP 3:  Move Data to the" & Chr(13) & "Copy to Folder below."
                FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex26\Company" & Trim(Utilfile0.CompanyNum0) & "\"
            End If

            ' Any command line that does not begin with 27 replaces the default path with
            ' everything from its third character on. This includes the interactive case that
            ' begins with 26, which also takes its path from the command line here.
            If Trim(Command()) = "" Or Val(Mid(Command, 1, 2)) = 27 Then

            Else
                FPathbox.Text = Mid(Command(), 3)
            End If

        Else                        ' just do to version 12

            v14to27But.Visible = False
            oldverBut.Visible = True
            OkImportBut.Visible = True

            ' This route reads no stored year start, so the user is asked for one. Cancel, text,
            ' or any value outside 1 to 12 becomes 7.
            firstmonth = Val(InputBox("Input the number Of the first Month" & Chr(13) & "Of your financial year?", "Year Start", "7"))
            If firstmonth < 1 Or firstmonth > 12 Then firstmonth = 7

            ' TaxYearSet is called only after firstmonth is forced into 1 to 12. OkImportBut later
            ' builds sales file names from taxyear.
            TaxYearSet()
            folderPanel.Visible = False
            FileListBox.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Converts the files that OldVerIn.exe left in C:\BW12Data\ into the current company folder,
    ''' one file type at a time through RWmod. It then runs the same four record-upgrade passes that
    ''' v14to27But_Click runs for sources before 23, and finally copies the logon, document and
    ''' picture files.
    ''' </summary>
    Private Sub OkImportBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkImportBut.Click

        Dim ctr As Integer

        ' Both buttons are disabled so the user cannot start a second import or change the path;
        ' Application.DoEvents inside the loops keeps the form responding meanwhile.
        OkImportBut.Enabled = False
        BrowseBut.Enabled = False
        Panel1.Visible = True

        ' Every error from here to the end of the method is skipped. A missing or unreadable file
        ' type therefore produces nothing, and the next step still runs.
        On Error Resume Next

        ' The source is always this fixed folder, which oldverBut filled, whatever FPathbox shows.
        frompath = "C:\BW12Data\"

        RWmod.FileFillList(FileListBox, frompath, "ACTNAM.AB1", 0)

        ' Each loop selects its item so that FileListBox.Text names the current file; every loop
        ' in this form relies on that.
        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            RWmod.custFiles(frompath & Trim(FileListBox.Text), NetPath & "ANamedata.bw1", 0, 400, custln)
        Next

        ProgressBar1.Value = 10
        Me.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, frompath, "ACT*.AB6", 0)

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)

            ' Of the ACT*.AB6 matches, only ACTNOTE, ACTNOTE2 and ACTBANK are converted. Any other
            ' match is listed and passed over.
            If UCase(Trim(FileListBox.Text)) = "ACTNOTE.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox.Text), NetPath & "ANameMemo.bw1", 2, 250, 256)
            End If

            If UCase(Trim(FileListBox.Text)) = "ACTNOTE2.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox.Text), NetPath & "ANameNote.bw1", 3, 2000, 2000)
            End If

            If UCase(Trim(FileListBox.Text)) = "ACTBANK.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox.Text), NetPath & "ANamebank.bw1", 4, 85, 128)
            End If

            Application.DoEvents()
        Next

        ProgressBar1.Value = 20
        Me.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, frompath, "??-????.ab0", 0)

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            ' Rub keeps the name up to and including the last dot. For example, 01-2345.ab0 gives
            ' 01-2345., and the ledger is written to NetPath as 01-2345.LG6.
            Rub = Trim(FileListBox.Text.Substring(0, FileListBox.Text.LastIndexOf(".") + 1))

            RWmod.LOADFiles(frompath & Trim(FileListBox.Text), NetPath & Trim(Rub) & "LG6", ledOldLn, ledln)
            Application.DoEvents()
        Next

        ProgressBar1.Value = 30
        Me.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, frompath, "CATEGORY.FIL", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            ' Categories are built from two source files, GSTCODE.FIL and CATEGORY.FIL, into
            ' catnames.fil. The pattern has no wildcard, so this loop runs at most once.
            RWmod.LOADcats(frompath & "GSTCODE.FIL", frompath & Trim(FileListBox.Text), NetPath & "catnames.fil", 0, OldCatln, lnGCode, catln)
            Application.DoEvents()
        Next

        RWmod.FileFillList(FileListBox, frompath, "abksetup.fil", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            RWmod.LOADbanks(frompath & Trim(FileListBox.Text), NetPath & "bank.fil", 0, 1000, bkln)
            Application.DoEvents()
        Next

        RWmod.FileFillList(FileListBox, frompath, "????stk.ab6", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            ' The first four characters of the stock file name choose the target; for example,
            ' ABCDstk.ab6 feeds ABCDstart.led. The bank totals step below writes to the same
            ' ABCDstart.led name for ABCDRec.ab6, after the stock totals.
            RWmod.loadstocktots(frompath & Trim(FileListBox.Text), NetPath & Mid(Trim(FileListBox.Text), 1, 4) & "start.led", 0, 15, 15)
            Application.DoEvents()
        Next

        RWmod.FileFillList(FileListBox, frompath, "????Rec.ab6", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            RWmod.loadbanktots(frompath & Trim(FileListBox.Text), NetPath & Mid(Trim(FileListBox.Text), 1, 4) & "start.led", 0, 288, 15)
            Application.DoEvents()
        Next

        ' Every name left in the list after these two listings is loaded into the same lhead1.fil.
        RWmod.FileFillList(FileListBox, frompath, "lhead.fil", 0)             ' Company name must always be valid
        RWmod.FileFillList(FileListBox, frompath, "lhead?.fil", 1)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            RWmod.loadLhead(frompath & Trim(FileListBox.Text), NetPath & "lhead1.fil", 0, 142, 192)
        Next

        ProgressBar1.Value = 35
        Me.Refresh()
        Application.DoEvents()
        ' Credit file

        RWmod.FileFillList(FileListBox, frompath, "CREDNAM.AB1", 0)
        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            ' Creditor names go to SNamedata.bw1. Later passes treat names not starting with A,
            ' like this one, as suppliers, and ANamedata.bw1 as customers.
            RWmod.suppFiles(frompath & Trim(FileListBox.Text), NetPath & "SNamedata.bw1", 0, 400, Scustln)
            Application.DoEvents()
        Next

        RWmod.FileFillList(FileListBox, frompath, "credrec.ab0", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            RWmod.credFiles(frompath & Trim(FileListBox.Text), NetPath & "credrec.led", 0, credOldLn, credln)
            Application.DoEvents()
        Next

        ProgressBar1.Value = 40
        Me.Refresh()
        Application.DoEvents()
        ' Credit Ledger documents
        RWmod.FileFillList(FileListBox, frompath, "CR??????.AB6", 0)

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)

            ' Of the CR??????.AB6 matches, only CREDNOTE and CRDNOTE2 are converted.
            If UCase(Trim(FileListBox.Text)) = "CREDNOTE.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox.Text), NetPath & "SNameMemo.bw1", 0, 250, 256)
            End If

            If UCase(Trim(FileListBox.Text)) = "CRDNOTE2.AB6" Then
                RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox.Text), NetPath & "SNameNote.bw1", 1, 2000, 2000)
            End If

            Application.DoEvents()
        Next

        ProgressBar1.Value = 45
        Me.Refresh()
        Application.DoEvents()

        ' debtors ledger documents  and Creditors ledger documents filename[00-00000.***]
        RWmod.FileFillList(FileListBox, frompath, "*.dmf", 0)           ' old debtor dfinance charges files

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            ' As with the ledgers, Rub keeps the dot, so X.dmf is written as X.bdf.
            Rub = Trim(FileListBox.Text.Substring(0, FileListBox.Text.LastIndexOf(".") + 1))

            RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox.Text), NetPath & Trim(Rub) & "bdf", 5, 175, DocLN)
            Application.DoEvents()
        Next

        ProgressBar1.Value = 50
        Me.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, frompath, "?invtop.iv1", 0)


        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            Rub = Mid(Trim(FileListBox.Text), 1, 1)                 ' File 1, 2,.....9 
            ' The leading digit names both source files and the target. For example, 3invtop.iv1
            ' with 3invbot.iv1 becomes 3invtop.iv4, and the digit itself is passed as well.
            RWmod.invtopLOAD(frompath & Trim(Rub) & "invtop.iv1", frompath & Trim(Rub) & "invbot.iv1", NetPath & Trim(Rub) & "invtop.iv4", Trim(Rub), 192, 2644, IvTopLn)
            Application.DoEvents()
        Next

        ProgressBar1.Value = 60
        Me.Refresh()
        Application.DoEvents()
        RWmod.FileFillList(FileListBox, frompath, "?invbot2.iv1", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            Rub = Mid(Trim(FileListBox.Text), 1, 1)                 ' File 1, 2,.....9
            RWmod.invbot2LOAD(frompath & Trim(Rub) & "invbot2.iv1", NetPath & Trim(Rub) & "invbot2.iv4", Trim(Rub), 7140, Ivbot2Ln)
            Application.DoEvents()
        Next

        ProgressBar1.Value = 70
        Me.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, frompath, "?ordtop.or1", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            Rub = Mid(Trim(FileListBox.Text), 1, 1)                 ' File 1, 2,.....9
            ' Order headers are written with the .iv4 extension, as ?ordtop.iv4. The later
            ' *top.iv4 upgrade pass therefore picks them up along with the invoices.
            RWmod.ordtopLOAD(frompath & Trim(Rub) & "ordtop.or1", frompath & Trim(Rub) & "ordbot.or1", NetPath & Trim(Rub) & "ordtop.iv4", Trim(Rub), 120, 2604, IvTopLn)
            Application.DoEvents()
        Next

        ProgressBar1.Value = 75
        Me.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, frompath, "?ordbot2.or1", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            Rub = Mid(Trim(FileListBox.Text), 1, 1)                 ' File 1, 2,.....9
            RWmod.ordbot2LOAD(frompath & Trim(Rub) & "ordbot2.or1", NetPath & Trim(Rub) & "ordbot2.iv4", Trim(Rub), 7020, Ivbot2Ln)
            Application.DoEvents()
        Next

        ProgressBar1.Value = 80
        Me.Refresh()
        Application.DoEvents()

        On Error Resume Next
        ' The Pictures folder is created in the company path before the picture files are copied
        ' near the end.
        Directory.CreateDirectory(NetPath & "Pictures\")

        RWmod.FileFillList(FileListBox, frompath, "*.pb9", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            ' Here Rub stops before the dot. For example, ABC.pb9 with ABC.2pb becomes ABC.Pbf.
            Rub = Trim(FileListBox.Text.Substring(0, FileListBox.Text.LastIndexOf(".")))
            RWmod.partsLOAD(frompath & Trim(Rub) & ".pb9", frompath & Trim(Rub) & ".2pb", NetPath & Trim(Rub) & ".Pbf", 0, 128, 227, partln)


            Application.DoEvents()
        Next

        ProgressBar1.Value = 85
        Me.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, frompath, "*.yr1", 0)

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            Rub = Trim(FileListBox.Text.Substring(0, FileListBox.Text.LastIndexOf(".")))
            ' The three year files map to successive tax years: .yr1 goes to taxyear, .yr2 to
            ' taxyear minus 1 and .yr3 to taxyear minus 2. Each number is appended to the base
            ' name before .Pbs.
            RWmod.salesLOAD(frompath & Trim(Rub) & ".yr1", NetPath & Trim(Rub) & Trim(taxyear) & ".Pbs", 0, 312, saleLn)
            Application.DoEvents()
        Next

        RWmod.FileFillList(FileListBox, frompath, "*.yr2", 0)

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            Rub = Trim(FileListBox.Text.Substring(0, FileListBox.Text.LastIndexOf(".")))
            RWmod.salesLOAD(frompath & Trim(Rub) & ".yr2", NetPath & Trim(Rub) & Trim((Val(taxyear) - 1).ToString) & ".Pbs", 0, 312, saleLn)
            Application.DoEvents()
        Next

        RWmod.FileFillList(FileListBox, frompath, "*.yr3", 0)

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            Rub = Trim(FileListBox.Text.Substring(0, FileListBox.Text.LastIndexOf(".")))
            RWmod.salesLOAD(frompath & Trim(Rub) & ".yr3", NetPath & Trim(Rub) & Trim((Val(taxyear) - 2).ToString) & ".Pbs", 0, 312, saleLn)
            Application.DoEvents()
        Next

        ProgressBar1.Value = 90
        ' Both name files are passed by name only. They have already been written by the customer
        ' and creditor conversions above.
        RWmod.LoadCustAddContact("ANamedata.bw1", 0, Scustln)
        RWmod.LoadCustAddContact("SNamedata.bw1", 0, Scustln)

        Me.Refresh()
        Application.DoEvents()

        ' New fields on ledger for contact and address links and second reference numbers

        ProgressBar1.Value = 10

        ' From here the converted files in NetPath are listed, not the source files. Rub swaps the
        ' last character of the extension, so X.pbf gives X.pbr. upRec receives both names, a pass
        ' number from 1 to 4, CNT and two record length values.
        RWmod.FileFillList(FileListBox, NetPath, "*.pbf", 0)
        FileListBox.Refresh()    ' display always update

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            Rub = Mid(Trim(FileListBox.Text), 1, Len(Trim(FileListBox.Text)) - 1) & "r"
            RWmod.upRec(Trim(FileListBox.Text), Rub, 1, CNT, partln, 448)
            ' The bar moves from 50 toward 70 by 20 × (ctr + 1) / Count; for example, the second
            ' of four files gives 60. An empty list skips the loop, so the division never meets a
            ' zero count.
            ProgressBar1.Value = 50 + (20 / (FileListBox.Items.Count / (ctr + 1)))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next
        ProgressBar1.Value = 30
        ProgressBar1.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, NetPath, "*top.iv4", 0)
        FileListBox.Refresh()    ' display always update

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            ' *top.iv4 becomes *top.iv3. Order headers are included because they share that
            ' ending.
            Rub = Mid(Trim(FileListBox.Text), 1, Len(Trim(FileListBox.Text)) - 1) & "3"
            RWmod.upRec(Trim(FileListBox.Text), Rub, 2, CNT, IvTopLn, 640)
            ProgressBar1.Value = 55 + (20 / (FileListBox.Items.Count / (ctr + 1)))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next

        ProgressBar1.Value = 40
        ProgressBar1.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, NetPath, "??-????.LG6", 0)
        FileListBox.Refresh()    ' display always update

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            ' For example, 01-2345.LG6 becomes 01-2345.LG3.
            Rub = Mid(Trim(FileListBox.Text), 1, Len(Trim(FileListBox.Text)) - 1) & "3"
            RWmod.upRec(Trim(FileListBox.Text), Rub, 3, CNT, ledln, 320)
            ProgressBar1.Value = 65 + (20 / (FileListBox.Items.Count / (ctr + 1)))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next

        ProgressBar1.Value = 50
        ProgressBar1.Refresh()
        Application.DoEvents()

        RWmod.FileFillList(FileListBox, NetPath, "*namedata.bw1", 0)
        FileListBox.Refresh()    ' display always update
        Dim accountType As String = " "

        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            ' Names starting with A are customer files and any other name is a supplier file. The
            ' prompt repeats for every match, so customers and suppliers each get their own
            ' default.
            If UCase(Mid(Trim(FileListBox.Text), 1, 1)) = "A" Then
                accountType = "CUSTOMERS."
            Else
                accountType = "SUPPLIERS."

            End If
            If MsgBox("Versions 23 has a Credit Limit for " & accountType _
                        & Chr(13) & "Do you with to set a Default Value" _
                        & Chr(13) & "for all " & accountType & " Until you get time to adjust to each account later?", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, "PLEASE READ") = MsgBoxResult.Yes Then
                ' credlimit is set before each pass-4 upRec call. Cancelling or typing text gives
                ' 0, which the prompt describes as no limit checking.
                credlimit = Val(InputBox("Input Default Credit Limit (do Not type $ signs) " _
                & Chr(13) & "0 = NO checking of limit", "Type Amount for " & accountType, "0"))
            Else
                credlimit = 0
            End If

            ' For example, ANamedata.bw1 becomes ANamedata.bw3.
            Rub = Mid(Trim(FileListBox.Text), 1, Len(Trim(FileListBox.Text)) - 1) & "3"
            RWmod.upRec(Trim(FileListBox.Text), Rub, 4, CNT, custln, newcustln)     ' added entry on ap4 and ar4 for credit limit
            ProgressBar1.Value = 70 + (20 / (FileListBox.Items.Count / (ctr + 1)))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next

        ProgressBar1.Value = 60
        ProgressBar1.Refresh()
        Application.DoEvents()

        On Error Resume Next

        ' copy logon files to
        FileCopy(frompath & "garronex.dat", NetPath & "garronex.dat")

        'files from docman folder to Docman  (information only no command files need to be copied away, memo doc files only copied away as things on company info screen can still work on the old version to copy data)
        Directory.CreateDirectory(NetPath & "docman\")
        ' The docman folder is created before the copies so each one has a destination. Under On
        ' Error Resume Next, a failed copy is skipped without any message.
        RWmod.FileFillList(FileListBox, frompath & "docman\", "*.*", 0)
        For ctr = 0 To FileListBox.Items.Count - 1

            FileListBox.SetSelected(ctr, True)
            FileCopy(frompath & "docman\" & Trim(FileListBox.Text), NetPath & "docman\" & Trim(FileListBox.Text))
            Application.DoEvents()
        Next


        ProgressBar1.Value = 80
        Me.Refresh()
        Application.DoEvents()

        ' Picture Files
        On Error Resume Next

        ' Pictures are copied into the Pictures folder created earlier in this method.
        RWmod.FileFillList(FileListBox, frompath & "Pictures\", "*.*", 0)

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            FileCopy(frompath & "Pictures\" & Trim(FileListBox.Text), NetPath & "Pictures\" & Trim(FileListBox.Text))
            Application.DoEvents()
        Next


        ProgressBar1.Value = 100
        Me.Refresh()
        Application.DoEvents()

        MsgBox("All Files have been copied")

        ' The menu is restarted only when the program was started without a command line; the
        ' program exits either way.
        If Trim(Command()) = "" Then RWmod.loadprogram("Menu.exe", 0, 0)
        Application.Exit()
        End

    End Sub

    ''' <summary>
    ''' Copies a version 14 to 27 company folder into NetPath, then converts what the old version
    ''' lacks, with each step gated by ver. The steps are the payrun update for 16, ledger and
    ''' username conversion below 16, contact links below 18, position setups and the archive split
    ''' below 22, and record upgrades with credit limits below 23.
    ''' </summary>
    Private Sub v14to27But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles v14to27But.Click
        ' Load data with passing version data around data.
        frompath = Trim(FPathbox.Text)

        ' The comparison ignores case but not a missing trailing backslash, so D:\X and D:\X\
        ' count as different folders.
        If UCase(NetPath) = UCase(frompath) And ver < 27 Then
            MsgBox("Folder Paths can Not be the same" & Chr(13) & "If both Folder Paths are the same Get Help 0491570156", MsgBoxStyle.Critical, "Path Error")
            Exit Sub
        End If
        If UCase(NetPath) = UCase(frompath) And ver > 26 Then
            MsgBox("Folder Paths is the same" & Chr(13) & "There is no need to Import", MsgBoxStyle.Critical, "Path the Same")
            Exit Sub
        End If
        ' Reads the character just before the trailing backslash as the source company number. For
        ' example, "D:\OLD\COMPANY3\" gives 3. A path without a trailing backslash reads a
        ' different character, and an empty or one-character path reads a space.
        If Val(Mid("  " & frompath, Len(frompath) + 1, 1)) <> Val(Utilfile0.CompanyNum0) Then
            If MsgBox("The Company numbers are Not the same Is this ok" & Chr(13) & "From " & frompath & Chr(13) & "  To  : " & UCase(NetPath), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Check Path") = MsgBoxResult.No Then Exit Sub
        End If

        Dim catFile As FileInfo

        'Creating an instance of the FileInfo class
        catFile = New FileInfo(frompath & "catnames.fil")

        ' A missing catnames.fil only triggers a warning; answering Yes imports the folder anyway.
        If Not catFile.Exists Then
            If MsgBox("The Folder Path may Not be right as 'catnames.fil' is not found" _
                 & ", is this ok" _
                  & Chr(13) & "From: " & frompath & Chr(13) & "  To  : " & UCase(NetPath), _
                  MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Check Path") = MsgBoxResult.No Then Exit Sub
            catFile = Nothing
        End If


        On Error Resume Next
        ' For sources older than 21, two files are removed from the destination before anything is
        ' copied.
        If ver < 21 Then
            Kill(NetPath & "lhead-" & computer & ".fil")                   ' old file not wanted any more for version15
            Kill(NetPath & "lheadpic1.jpg")                   ' old file not wanted any more for version15
        End If


        v14to27But.Visible = False
        Panel1.Visible = True
        folderPanel.Visible = False
        FileListBox.Visible = True

        ' for version 
        Dim filename, fileN As String
        Dim ctr, part, typ, tillnum As Integer         ' standard for loadone loadsaveend sub
        ' AllSetup.fil is read from the source folder, not from NetPath, so the year start comes
        ' from the old data.
        filename = frompath & "AllSetup.fil"
        typ = 0
        part = 1
        RWmod.loadNoPath(filename, typ, part, 6, SUln)
        firstmonth = Val(AllSetup0.startmonth0)                   ' Tax year start month read from file

        If firstmonth < 1 Or firstmonth > 12 Then
            firstmonth = Val(InputBox("Input the number of the first Month" & Chr(13) & "of your financial year?", "Year Start", "7"))    ' forced year start month set, just like garronex this is forced to a choice 27/11/2012
        End If                                ' user can add in change company set up

        If firstmonth < 1 Or firstmonth > 12 Then firstmonth = 7

        TaxYearSet()
        fileN = ""


        ProgressBar1.Visible = True

        ProgressBar1.Value = 10

        Me.Refresh()
        Application.DoEvents()

        Me.Refresh()
        Application.DoEvents()

        fileN = "*.*"

        On Error Resume Next
        Kill(frompath & ".pb?")
        ' From here, copy errors go to LEr2, which lets the user either carry on with the next
        ' statement or abandon the import.
        On Error GoTo LEr2
        RWmod.FileFillList(FileListBox, frompath, fileN, 0)
        counterlabel.Text = "Coping Data Files"
        FileListBox.Refresh()    ' display always update

        ' Every source file is copied over any file of the same name in NetPath (overwrite is
        ' True). Later steps work on these copies. The bar moves from 10 toward 30.
        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            My.Computer.FileSystem.CopyFile(frompath & Trim(FileListBox.Text), NetPath & Trim(FileListBox.Text), True)
            ProgressBar1.Value = 10 + (20 / (FileListBox.Items.Count / (ctr + 1)))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next

        If ver = 16 Then                             ' this version only need the usernames in 6 length 30 characters and do not remove them from 14 on version 15 data

            RWmod.FileFillList(FileListBox, frompath, "*.pay", 0)     ' now have the files list in the listbox1
            FileListBox.Refresh()    ' display always update

            For ctr = 0 To FileListBox.Items.Count - 1

                FileListBox.SetSelected(ctr, True)
                typ = 0

                ' Each .pay file is listed from the source folder but passed by its bare name. The
                ' bar is set to 30 plus the file index.
                RWmod.updatePayrun(Trim(FileListBox.Text), typ, 490)
                ProgressBar1.Value = (30 + ctr)
                ProgressBar1.Refresh()
                Application.DoEvents()
            Next


        End If
        If ver < 16 Then            ' this version add telephone code ONLY telephone code not done in v15

            RWmod.FileFillList(FileListBox, frompath, "??-????.led", 0)     ' now have the files list in the listbox1
            FileListBox.Refresh()    ' display always update

            For ctr = 0 To FileListBox.Items.Count - 1

                FileListBox.SetSelected(ctr, True)
                typ = 0

                ' Each old ??-????.led ledger is converted here. The .led copies are deleted
                ' further down, so this loop has to stay before that Kill.
                RWmod.Load14Ledto16LG6(Trim(FileListBox.Text), typ, led14_15ln)
                ProgressBar1.Value = (40 + (20 / (FileListBox.Items.Count / (ctr + 1))))
                ProgressBar1.Refresh()
                Application.DoEvents()
            Next

            RWmod.FileFillList(FileListBox, frompath, "username.fil", 0)     ' now have the files list in the listbox1
            FileListBox.Refresh()    ' display always update

            For ctr = 0 To FileListBox.Items.Count - 1

                FileListBox.SetSelected(ctr, True)
                ' save data
                typ = 0
                RWmod.LoadUserNameTo6(Trim(FileListBox.Text), typ, 16)     ' 16 is the length of an old username record.
            Next
        Else
            ' Versions 16 to 27 already carry username6.fil. It is copied again with overwrite,
            ' and any error is ignored.
            If ver > 15 Then
                On Error Resume Next                ' the user will already have decided to copy when doing the last upgrade
                My.Computer.FileSystem.CopyFile(frompath & "username6.fil", NetPath & "username6.fil", True)
            End If
        End If
        If ver < 18 Then                'version18 had the contact stuff added for addresses and contact details
            typ = 0
            RWmod.LoadCustAddContact("ANamedata.bw1", typ, Scustln)

            typ = 0
            RWmod.LoadCustAddContact("SNamedata.bw1", typ, Scustln)
        End If

        ' Does need to delete files older than 3 yesr on all versions
        On Error Resume Next                ' the user will already have decided to delete or not when doing the last upgrade
        ' This removes archives from three, four and five years back. For example, if the third
        ' and fourth characters of dateyear are 10, OLD is 7, and files matching ??-07*.arc,
        ' ??-06*.arc and ??-05*.arc are deleted.
        Dim OLD As Integer = Val(Mid(dateyear, 3, 2)) - 3
        Kill(NetPath & "??-" & Format(OLD, "00") & "*.arc")
        Kill(NetPath & "??-" & Format(OLD - 1, "00") & "*.arc")
        Kill(NetPath & "??-" & Format(OLD - 2, "00") & "*.arc")
        ' The copied .led ledgers, .pay files and earlier .old markers are deleted only after the
        ' version-specific steps above that take those file names. The new .old marker is created
        ' after this point.
        Kill(NetPath & "??-????.led")
        Kill(NetPath & "*.pay")
        Kill(NetPath & "*.old")

        OLD = 0             ' now delete and copy Position setup files if old version

        If ver < 22 Then            ' source version before version 21
            RWmod.FileFillList(FileListBox, frompath, "posSetup*.fil", 0)     ' now have the files list in the listbox1
            FileListBox.Refresh()    ' display always update

            For ctr = 0 To FileListBox.Items.Count - 1

                FileListBox.SetSelected(ctr, True)
                typ = 0
                part = 1
                RWmod.loadone(Trim(FileListBox.Text), typ, part, 17, posCompSetupln)
            Next

            fileN = "??-??-bot*.arc"
            RWmod.FileFillList(FileListBox, frompath, fileN, 0)
            FileListBox.Refresh()    ' display always update
            For ctr = 0 To FileListBox.Items.Count - 1
                FileListBox.SetSelected(ctr, True)                 'Bot and tops at version 21 come together 22nd with Tops moved down to next as need to be fatter at 21 level
                ' The archive name is rebuilt from its first five characters. For example,
                ' 01-22-bot5.arc (14 characters) becomes 01-22_bot.arc5, and 01-22-bot12.arc
                ' becomes 01-22_bot.arc12. The list comes from the source folder, but the rename
                ' acts on the copy in NetPath.
                Rub = Mid(FileListBox.Text, 1, 5) & "_bot.arc"
                If Len(FileListBox.Text) = 14 Then
                    Rub = Rub & Mid(FileListBox.Text, 10, 1)
                Else
                    Rub = Rub & Mid(FileListBox.Text, 10, 2)
                End If
                My.Computer.FileSystem.RenameFile(NetPath & Trim(FileListBox.Text), Trim(Rub))

            Next

            fileN = "??-??-top*.arc"
            RWmod.FileFillList(FileListBox, frompath, fileN, 0)
            FileListBox.Refresh()    ' display always update
            For ctr = 0 To FileListBox.Items.Count - 1
                FileListBox.SetSelected(ctr, True)                 'Bot and tops at version 21 come together 22nd with Tops moved down to next as need to be fatter at 21 level
                ' Top archives follow the same naming rule. However, Load21archivesSave22 writes
                ' their data under the new name instead of renaming them, and the old top files
                ' are then deleted from NetPath.
                Rub = Mid(FileListBox.Text, 1, 5) & "_top.arc"
                If Len(FileListBox.Text) = 14 Then
                    Rub = Rub & Mid(FileListBox.Text, 10, 1)
                    ' tillnum is the trailing archive number, such as 5 or 12. Load21archivesSave22
                    ' receives it along with the 338 and 350 record lengths.
                    tillnum = Val(Mid(FileListBox.Text, 10, 1))

                Else
                    Rub = Rub & Mid(FileListBox.Text, 10, 2)
                    tillnum = Val(Mid(FileListBox.Text, 10, 2))
                End If
                RWmod.Load21archivesSave22(Trim(FileListBox.Text), Trim(Rub), 338, 350, tillnum)                                 'Bot and tops at version 21 come together 22nd with Tops moved down to next as need to be fatter at 21 level
            Next

            Kill(NetPath & "??-??-top*.arc")
        End If

        ' File.Create returns an open stream, so Close is needed to release the marker file. Its
        ' name ends with "updated from version", the old version number and .old; for example,
        ' version 20 gives a name ending updated from version20.old.
        File.Create(NetPath & Format(System.DateTime.Now, "0 d-M-yy") & "updated from version" & ver & ".old").Close()

        ' The next four passes are the same as those in OkImportBut_Click, and they run only for
        ' sources before 23.
        If ver < 23 Then
            fileN = "*.pbf"
            RWmod.FileFillList(FileListBox, NetPath, fileN, 0)
            FileListBox.Refresh()    ' display always update

            For ctr = 0 To FileListBox.Items.Count - 1
                FileListBox.SetSelected(ctr, True)
                Rub = Mid(Trim(FileListBox.Text), 1, Len(Trim(FileListBox.Text)) - 1) & "r"
                RWmod.upRec(Trim(FileListBox.Text), Rub, 1, CNT, partln, 448)
                ProgressBar1.Value = 50 + (20 / (FileListBox.Items.Count / (ctr + 1)))
                ProgressBar1.Refresh()
                Application.DoEvents()
            Next
        End If
        ProgressBar1.Value = 55
        ProgressBar1.Refresh()
        Application.DoEvents()

        If ver < 23 Then
            fileN = "*top.iv4"

            RWmod.FileFillList(FileListBox, NetPath, fileN, 0)
            FileListBox.Refresh()    ' display always update
            For ctr = 0 To FileListBox.Items.Count - 1

                FileListBox.SetSelected(ctr, True)
                Rub = Mid(Trim(FileListBox.Text), 1, Len(Trim(FileListBox.Text)) - 1) & "3"
                RWmod.upRec(Trim(FileListBox.Text), Rub, 2, CNT, IvTopLn, 640)
                ProgressBar1.Value = 55 + (20 / (FileListBox.Items.Count / (ctr + 1)))
                ProgressBar1.Refresh()
                Application.DoEvents()
            Next
        End If

        ProgressBar1.Value = 65
        ProgressBar1.Refresh()
        Application.DoEvents()
        If ver < 23 Then
            fileN = "??-????.LG6"
            RWmod.FileFillList(FileListBox, NetPath, fileN, 0)
            FileListBox.Refresh()    ' display always update

            For ctr = 0 To FileListBox.Items.Count - 1

                FileListBox.SetSelected(ctr, True)
                Rub = Mid(Trim(FileListBox.Text), 1, Len(Trim(FileListBox.Text)) - 1) & "3"
                RWmod.upRec(Trim(FileListBox.Text), Rub, 3, CNT, ledln, 320)
                ProgressBar1.Value = 65 + (20 / (FileListBox.Items.Count / (ctr + 1)))
                ProgressBar1.Refresh()
                Application.DoEvents()
            Next
        End If
        ProgressBar1.Value = 70
        ProgressBar1.Refresh()
        Application.DoEvents()
        If ver < 23 Then
            fileN = "*namedata.bw1"
            RWmod.FileFillList(FileListBox, NetPath, fileN, 0)
            FileListBox.Refresh()    ' display always update
            Dim accountType As String = " "

            For ctr = 0 To FileListBox.Items.Count - 1

                FileListBox.SetSelected(ctr, True)
                If UCase(Mid(Trim(FileListBox.Text), 1, 1)) = "A" Then
                    accountType = "CUSTOMERS."
                Else
                    accountType = "SUPPLIERS."

                End If
                ' This is the same per-file credit limit prompt as in OkImportBut_Click. Its
                ' answer is stored in credlimit just before the matching pass-4 upRec call.
                If MsgBox("Versions 23 has a Credit Limit for " & accountType _
                            & Chr(13) & "Do you with to set a Default Value" _
                            & Chr(13) & "for all " & accountType & " Until you get time to adjust to each account later?", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, "PLEASE READ") = MsgBoxResult.Yes Then
                    credlimit = Val(InputBox("Input Default Credit Limit (do not type $ signs) " _
                    & Chr(13) & "0 = NO checking of limit", "Type Amount for " & accountType, "0"))
                Else
                    credlimit = 0
                End If

                Rub = Mid(Trim(FileListBox.Text), 1, Len(Trim(FileListBox.Text)) - 1) & "3"
                RWmod.upRec(Trim(FileListBox.Text), Rub, 4, CNT, custln, newcustln)     ' added entry on ap4 and ar4 for credit limit
                ProgressBar1.Value = 70 + (20 / (FileListBox.Items.Count / (ctr + 1)))
                ProgressBar1.Refresh()
                Application.DoEvents()
            Next
        End If

        ProgressBar1.Value = 75
        ProgressBar1.Refresh()
        Application.DoEvents()

        On Error Resume Next

        ' copy logon files to
        FileCopy(frompath & "garronex.dat", NetPath & "garronex.dat")

        'files from docman folder to Docman  (information only no command files need to be copied away, memo doc files only copied away as things on company info screen can still work on the old version to copy data)
        counterlabel.Text = "Coping Document Files"
        Directory.CreateDirectory(NetPath & "Docman\")
        ' The source docman folder is also created, so the listing always has a folder to read
        ' even when the old company had no documents.
        Directory.CreateDirectory(frompath & "Docman\")
        fileN = "*.*"
        RWmod.FileFillList(FileListBox, frompath & "docman\", fileN, 0)
        FileListBox.Refresh()    ' display always update
        Application.DoEvents()

        ' Copy errors go to LEr2 again for this loop, after the silent handling of the logon file
        ' and folder creation.
        On Error GoTo LEr2
        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            My.Computer.FileSystem.CopyFile(frompath & "docman\" & Trim(FileListBox.Text), NetPath & "docman\" & Trim(FileListBox.Text), True)
            ProgressBar1.Value = 60 + (20 / (FileListBox.Items.Count / (ctr + 1)))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next


        ProgressBar1.Value = 80
        Me.Refresh()
        Application.DoEvents()

        ' Picture Files From version16 hard coded to version with path = Company area + 'pictures'

        On Error Resume Next
        ' Both Pictures folders are created for the same reason as the docman folders above.
        ' Errors are ignored until LEr2 is set again.
        Directory.CreateDirectory(NetPath & "Pictures\")
        Directory.CreateDirectory(frompath & "Pictures\")
        counterlabel.Text = "Coping Picture Files"

        fileN = "*.*"
        RWmod.FileFillList(FileListBox, frompath & "Pictures\", fileN, 0)

        On Error GoTo LEr2

        For ctr = 0 To FileListBox.Items.Count - 1
            FileListBox.SetSelected(ctr, True)
            My.Computer.FileSystem.CopyFile(frompath & "Pictures\" & Trim(FileListBox.Text), NetPath & "Pictures\" & Trim(FileListBox.Text), True)
            ProgressBar1.Value = 80 + (20 / (FileListBox.Items.Count / (ctr + 1)))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next


        ProgressBar1.Value = 100
        Me.Refresh()
        ' Below 27 the message also tells the user to uninstall the old version. Version 27 only
        ' moves data, so that line is left out.
        If ver < 27 Then
            MsgBox("ALL FILES HAVE BEEN COPIED !     " & Chr(13) _
                   & Chr(13) & "Please check the computer numbers" _
                   & Chr(13) & "on all computers are set to " _
                   & Chr(13) & "the same numbers as in Old version " _
                   & Chr(13) & Chr(13) & "NOW UNINSTALL OLD VERSION USING WINDOWS 'APPS and FEATURES'")
        End If
        If ver > 26 Then
            MsgBox("ALL FILES HAVE BEEN COPIED !     " & Chr(13) _
                   & Chr(13) & "Please check the computer numbers" _
                   & Chr(13) & "on all computers are set to " _
                   & Chr(13) & "the same numbers as in Old version ")
        End If
        ' As on the other exits, the menu is restarted only when there was no command line.
        If Trim(Command) = "" Then RWmod.loadprogram("Menu.exe", 0, 0)

        Application.Exit()

        Exit Sub

LEr:
        Me.Enabled = True
        ProgressBar1.Visible = False
        If MsgBox(" Error *** " & Chr(13) & Err.Description, MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.Critical) = 2 Then
            Exit Sub
        End If
        Resume Next

' Handles errors raised after the On Error GoTo LEr2 lines. OK resumes at the statement after the
' failing one. Cancel leaves the method with the import partly done and the progress panel still
' showing.
LEr2:
        ' Errors on garronex.dat are skipped without a message.
        If Trim(UCase(FileListBox.Text)) = "GARRONEX.DAT" Then Resume Next
        If MsgBox(" Error in copy old File " & Chr(13) & frompath & Trim(FileListBox.Text) & "  to  " & NetPath & Trim(FileListBox.Text) & Chr(13) & Err.Description, MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.Critical) = 2 Then
            Exit Sub
        End If
        Resume Next
    End Sub

    ''' <summary>
    ''' The user picks any file in the old company folder, and the folder is taken up to the last
    ''' path separator. Cancelling gives an empty file name, so the folder becomes empty.
    ''' </summary>
    Private Sub BrowseBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseBut.Click
        Dim PathCpu, retfile As String

        ' The current directory is saved before the dialog so that ChDir can restore it
        ' afterwards.
        PathCpu = CurDir() & "\"

        ' The dialog opens at the root of the current drive, such as D:\.
        OpenFileDialog1.InitialDirectory = Mid(CurDir(), 1, 2) & "\" ' look for Dat files in current directory.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "DAT Files (*.dat)|*.dat|All files (*.*)|*.*"
        OpenFileDialog1.ShowDialog()

        retfile = OpenFileDialog1.FileName               ' Note only single file selected allowed
        ' For D:\Old\Company2\garronex.dat, frompath becomes D:\Old\Company2\ with the separator
        ' kept. v14to27But_Click's company-number check reads the character just before that
        ' separator.
        frompath = Trim(retfile.Substring(0, retfile.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1))
        FPathbox.Text = frompath
        ChDir(PathCpu)              ' Path required for file functions in this application only DOS or VB can not tell which current path the user is working on and will not change without this code.

    End Sub

    Private Sub exitbut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The menu is restarted only when the program was started without a command line, as on
        ' the other exits.
        If Trim(Command) = "" Then RWmod.loadprogram("Menu.exe", 0, 0)

        Application.Exit()
        End
    End Sub

    ''' <summary>
    ''' Clears C:\BW12Data\ (including docman and pictures), copies garronex.dat and OldVerIn.exe
    ''' into it and starts OldVerIn.exe. Start does not wait for it to finish. OkImportBut later
    ''' reads that program's output from the same folder.
    ''' </summary>
    Private Sub oldverBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oldverBut.Click
        Dim Cpath As String = "C:\BW12Data\"
        oldverBut.Enabled = False

        ' Missing folders or files during these clears and copies are ignored.
        On Error Resume Next
        Directory.CreateDirectory(Cpath)
        Kill("C:\BW12Data\*.*")                ' clear data folder
        Kill("C:\BW12Data\docman\*.*")         ' clear data folder
        Kill("C:\BW12Data\pictures\*.*")       ' clear data folder
        ' garronex.dat and OldVerIn.exe are both taken from the current directory.
        FileCopy(CurDir() & "\garronex.dat", Cpath & "GARRONEX.DAT")
        FileCopy(CurDir() & "\OldVerIn.exe", Cpath & "OldVerIn.exe")
        frompath = Cpath

        FPathbox.Text = frompath


        Rub = Cpath & "OldVerIn.exe"

        ' Only the process start is trapped by LEr, so a missing or unstartable OldVerIn.exe shows
        ' the message there.
        On Error GoTo LEr
        Dim PROG As New Process()
        PROG.StartInfo.FileName = Rub
        PROG.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        PROG.Start()
        ' Dispose frees only the Process object; OldVerIn.exe keeps running on its own.
        PROG.Dispose()
        Application.DoEvents()
        RWmod.FileFillList(FileListBox, frompath, "lhead.fil", 0)

        Exit Sub

LEr:
        On Error Resume Next       ' skip the error and warnings prog is closed all ready 
        MsgBox("PROGRAM FILE COULD NOT LOAD " & Rub)

    End Sub

    Private Sub xpch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub helpBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles helpBut.Click
        RWmod.loadhelp("update.htm")
    End Sub

    Private Sub importForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' F1 opens the same help page as the help button. SuppressKeyPress stops the key from also
        ' reaching the focused control.
        If e.KeyData = Keys.F1 Then
            helpBut_Click(0, e)
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
End Class
