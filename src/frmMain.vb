Imports System.IO
Imports System.Net

Public Class frmMain

    ''' <summary>
    ''' Program folder as typed in TextBox2, captured when installation starts; it is stored but the
    ''' install steps use their own fixed local path.
    ''' </summary>
    Private PUTANJA_PROGRAM As String
    ''' <summary>
    ''' Shared database folder from TextBox3; empty means no server folder, and the database steps
    ''' then fall back to the local FikPro folder.
    ''' </summary>
    Private PUTANJA_BAZA As String


    ''' <summary>
    ''' Prepares the form before the user acts: it registers compatibility flags for the installed
    ''' executable, fills the default program path, shows the licence text and puts the network
    ''' setup instructions in Label4.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
       
        ' The AppCompatFlags\Layers value under the current user, keyed by the executable's full
        ' path, asks Windows to start that program elevated and in Windows XP SP3 compatibility
        ' mode. It is written before the file exists; the setting is keyed by path only.
        WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", "C:\Program Files (x86)\Mitero\FikPro\FIKPRO.exe", "~ RUNASADMIN WINXPSP3")


        TextBox2.Text = "C:\Program Files (x86)\Mitero\FikPro\"
        ' Relative path, so ugovor.txt is read from the process's current directory, normally the
        ' folder setup was started from; there is no error handler here.
        TextBox1.Text = System.IO.File.ReadAllText("ugovor.txt")
        Label4.Text = "Ukoliko želite da program radi u mreži uradite sledeće:" & vbCrLf & _
                      "1. Otvorite na serveru ili nekom računaru koji će te koristiti" & vbCrLf & _
                      "   kao server direktorijum 'GsFikPro'" & vbCrLf & vbCrLf & _
                      "2. Osobine direktorijuma koji ste otvorili podesite na sledeće:" & vbCrLf & vbCrLf & _
                      "   a) Obezbijedite dijeljenje (Sharing) za pristup svim korisnicima" & vbCrLf & _
                      "      (Everyone)" & vbCrLf & vbCrLf & _
                      "   b) Podesite sigurnost (Security). Dodajte korisnika 'Everyone' sa svim" & vbCrLf & _
                      "      ovlaštenjima 'Full Control'" & vbCrLf & vbCrLf & _
                      "3. U tekstu ispod dodajte putanju za smještaj baza do" & vbCrLf & _
                      "   direktorijuma koji ste otvoril u tački 1."


    End Sub



    ''' <summary>
    ''' The error label sits right after the only statement, so both success and any dialog error
    ''' simply leave the sub with no message.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        On Error GoTo GreskaResume
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then TextBox2.Text = FolderBrowserDialog1.SelectedPath

GreskaResume:
        Exit Sub
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Tests for a file by taking only the file name part of FileName and looking for it inside
    ''' Path. Example: FILEEXIST("D:\x\seme.mdb", "C:\db") checks "C:\db\seme.mdb". If Path is
    ''' empty, Path.Combine returns the bare name and the check runs against the current directory.
    ''' </summary>
    Private Function FILEEXIST(FileName As String, Path As String) As Boolean

        Dim ShortFileName As String
        Dim ShortPath As String
        ShortFileName = System.IO.Path.GetFileName(FileName)
        ShortPath = System.IO.Path.Combine(Path, ShortFileName)
        If File.Exists(ShortPath) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Lets the user browse for the shared database folder; cancelling leaves TextBox3 as it was,
    ''' and any error exits quietly through the label.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        On Error GoTo GreskaResume
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then TextBox3.Text = FolderBrowserDialog1.SelectedPath

GreskaResume:
        Exit Sub
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        GroupBox1.Visible = True
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged

    End Sub

    ''' <summary>
    ''' TextBox3 and its browse button only accept input while CheckBox4 is ticked, so with it
    ''' cleared the database path stays as last typed, usually empty.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked Then
            TextBox3.Enabled = True
            Button2.Enabled = True
        Else
            TextBox3.Enabled = False
            Button2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Runs the whole install in sequence on the UI thread; the DoEvents calls inside the steps
    ''' keep the form repainting. Paths are captured first because every later step reads the fields
    ''' rather than the text boxes.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        PUTANJA_PROGRAM = TextBox2.Text
        PUTANJA_BAZA = TextBox3.Text

        ' GroupBox2 takes GroupBox1's position, so the progress panel replaces the options panel
        ' on screen.
        GroupBox1.Visible = False
        GroupBox2.Left = GroupBox1.Left
        GroupBox2.Top = GroupBox1.Top
        GroupBox2.Visible = True

        ' Local folders must exist before any download, since WebClient.DownloadFile does not
        ' create missing directories.
        OtvaranjeDirektorijumaLokal()
        OtvaranjeDirektorijumaServer()
        ' The bar is reset between phases because Download adds fixed steps to whatever value is
        ' already there.
        ProgressBar1.Value = 0
        ' Also downloads the DLLs, because DownloadPredlozaka ends by calling downloadDLL.
        DownloadPredlozaka()
        ProgressBar1.Value = 0
        ' This phase fetches fikpro.ini, which Config later writes into, so it has to finish
        ' before Config runs.
        DownloadDatoteka()
        ProgressBar1.Visible = False

        ' Create the icon that points to the application.
        If CreateShortCut("C:\Program Files (x86)\Mitero\FikPro\FIKPRO.exe", _
             GetDesktopFolder(), "FikPro") = True Then

            ' Only a successful shortcut turns CheckBox11 green; on failure it is left unchanged
            ' and the install continues.
            CheckBox11.ForeColor = Color.Green
            CheckBox11.Checked = True
        End If

        ' Runs after PUTANJA_BAZA may still be empty, and Config itself substitutes the local
        ' folder in that case.
        Config()

        MsgBox("Molimo da rucno instalirate cristal report(CristalReport32bit.MSI). ukoliko taj softwer nwmate instaliran kao i Access Database engine (AccessDatabaseEngine.exe) koji sa nalaze u fascikli FikPro")

        ' Opens the install folder in Explorer so the user can find the two installers named in
        ' the message above.
        Process.Start("C:\Program Files (x86)\Mitero\FikPro")

        End

    End Sub

    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged

    End Sub

    ''' <summary>
    ''' Builds the local tree under Program Files (x86): Mitero, FikPro, and then the dlls, Template
    ''' and DATA subfolders that the later downloads write into. There is no error handler, so a
    ''' failure such as missing write rights propagates to the click handler.
    ''' </summary>
    Private Sub OtvaranjeDirektorijumaLokal()
        ' *** OTVARANJE DIREKTORIJUMA **********************

        If Directory.Exists("C:\Program Files (x86)\Mitero") = False Then
            Directory.CreateDirectory("C:\Program Files (x86)\Mitero")
        End If
        ' Polls with DoEvents until the folder is visible; CreateDirectory is synchronous, so the
        ' loop normally exits on its first pass, but it never ends if the folder cannot be seen.
        Do
            Application.DoEvents()
            If Directory.Exists("C:\Program Files (x86)\Mitero") = True Then
                Exit Do
            End If

        Loop

        If Directory.Exists("C:\Program Files (x86)\Mitero") = False Then
            Directory.CreateDirectory("C:\Program Files (x86)\Mitero")
        End If
        Do
            Application.DoEvents()
            If Directory.Exists("C:\Program Files (x86)\Mitero") = True Then
                Exit Do
            End If

        Loop

        If Directory.Exists("C:\Program Files (x86)\Mitero\FikPro") = False Then
            Directory.CreateDirectory("C:\Program Files (x86)\Mitero\FikPro")
        End If
        Do
            Application.DoEvents()
            If Directory.Exists("C:\Program Files (x86)\Mitero\FikPro") = True Then
                Exit Do
            End If

        Loop

        If Directory.Exists("C:\Program Files (x86)\Mitero\FikPro\dlls") = False Then
            ' Pravljenje direktorijuma na početku
            Directory.CreateDirectory("C:\Program Files (x86)\Mitero\FikPro\dlls")
        End If
        ' Čekanje da se završi pravljenje direktorijuma
        Do
            Application.DoEvents()
            If Directory.Exists("C:\Program Files (x86)\Mitero\FikPro\dlls") = True Then
                Exit Do
            End If
        Loop

        If Directory.Exists("C:\Program Files (x86)\Mitero\FikPro\Template") = False Then
            Directory.CreateDirectory("C:\Program Files (x86)\Mitero\FikPro\Template")
        End If

        Do
            Application.DoEvents()
            If Directory.Exists("C:\Program Files (x86)\Mitero\FikPro\Template") = True Then
                Exit Do
            End If

        Loop

        If Directory.Exists("C:\Program Files (x86)\Mitero\FikPro\DATA") = False Then
            Directory.CreateDirectory("C:\Program Files (x86)\Mitero\FikPro\DATA")
        End If

        Do
            Application.DoEvents()
            If Directory.Exists("C:\Program Files (x86)\Mitero\FikPro\DATA") = True Then
                Exit Do
            End If
        Loop

        ' Ticks CheckBox5 only after every folder above has been confirmed.
        CheckBox5.ForeColor = Color.Green
        CheckBox5.Checked = True

    End Sub
    ''' <summary>
    ''' Creates Template and DATA inside the shared database folder. It does nothing when no server
    ''' path was given, so the local Template and DATA folders serve as the database location
    ''' instead.
    ''' </summary>
    Private Sub OtvaranjeDirektorijumaServer()
        ' *** OTVARANJE DIREKTORIJUMA **********************
        On Error GoTo GRESKA
        If PUTANJA_BAZA = "" Then Exit Sub
        If Directory.Exists(PUTANJA_BAZA & "\Template") = False Then
            Directory.CreateDirectory(PUTANJA_BAZA & "\Template")
        End If
        Do
            Application.DoEvents()
            If Directory.Exists(PUTANJA_BAZA & "\Template") = True Then
                Exit Do
            End If

        Loop

        If Directory.Exists(PUTANJA_BAZA & "\DATA") = False Then
            Directory.CreateDirectory(PUTANJA_BAZA & "\DATA")
        End If
        Do
            Application.DoEvents()
            If Directory.Exists(PUTANJA_BAZA & "\DATA") = True Then
                Exit Do
            End If

        Loop

        CheckBox12.ForeColor = Color.Green
        CheckBox12.Checked = True

        Exit Sub

GRESKA:
        MsgBox("Molimo da pokrenete setup.exe kao administrator" & vbCrLf & "Lijevi pa desni klik na setup.exe -> Run as administrator (Pokreni kao administrator)", vbExclamation)
        End

    End Sub

    ''' <summary>
    ''' Chooses the database location, the server folder when one was given and otherwise the local
    ''' FikPro folder, then fetches the main database into its root and the template databases into
    ''' its template subfolder. Each file is fetched only if FILEEXIST does not already find it, so
    ''' rerunning setup keeps existing databases.
    ''' </summary>
    Private Sub DownloadPredlozaka()

        Dim PUT As String

        If PUTANJA_BAZA <> "" Then
            PUT = PUTANJA_BAZA
        Else
            PUT = "C:\Program Files (x86)\Mitero\FikPro"
        End If

        ' The main database goes to the root of the chosen folder. With no server path the target
        ' is exactly the local FikPro root, so Download adds 25 to the progress bar for this file.
        If FILEEXIST(PUT & "\FIKPRO.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/FIKPRO.mdb", PUT & "\FIKPRO.mdb", PUT)

        ' "template" here and "Template" as created earlier name the same folder, since Windows
        ' paths are case-insensitive.
        If PUTANJA_BAZA <> "" Then
            PUT = PUTANJA_BAZA & "\template"
        Else
            PUT = "C:\Program Files (x86)\Mitero\FikPro\Template"
        End If


            ' From here on the target is a template folder, not the local root, so every file in
            ' this block advances the bar by the smaller fractional step in Download.
            If FILEEXIST(PUT & "\Fknjizenja.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/knjizenja.mdb", PUT & "\knjizenja.mdb", PUT)

            If FILEEXIST(PUT & "\knjizenjaTMP.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/knjizenjaTMP.mdb", PUT & "\knjizenjaTMP.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplan.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplan.mdb", PUT & "\kontniplan.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanbd.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanbd.mdb", PUT & "\kontniplanbd.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanBK.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanBK.mdb", PUT & "\kontniplanBK.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanBObd.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanBObd.mdb", PUT & "\kontniplanBObd.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanBOfb.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanBOfb.mdb", PUT & "\kontniplanBOfb.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanBOrs.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanBOrs.mdb", PUT & "\kontniplanBOrs.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanfb.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanfb.mdb", PUT & "\kontniplanfb.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanNObd.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanNObd.mdb", PUT & "\kontniplanNObd.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanNOfb.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanNOfb.mdb", PUT & "\kontniplanNOfb.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanNOrs.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanNOrs.mdb", PUT & "\kontniplanNOrs.mdb", PUT)

            If FILEEXIST(PUT & "\kontniplanrs.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/kontniplanrs.mdb", PUT & "\kontniplanrs.mdb", PUT)

            If FILEEXIST(PUT & "\partneri.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/partneri.mdb", PUT & "\partneri.mdb", PUT)

            If FILEEXIST(PUT & "\partneriprimer.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/partneriprimer.mdb", PUT & "\partneriprimer.mdb", PUT)

            If FILEEXIST(PUT & "\seme.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/seme.mdb", PUT & "\seme.mdb", PUT)

            If FILEEXIST(PUT & "\seme.mdb", PUT) = False Then Download("http://vendor.example/fikpro/template/seme.mdb", PUT & "\seme.mdb", PUT)

            If FILEEXIST(PUT & "\partneriprimer.xls", PUT) = False Then Download("http://vendor.example/fikpro/template/partneriprimer.xls", PUT & "\partneriprimer.xls", PUT)

            ' Ticks CheckBox6 without checking each file; a failed download would already have
            ' ended the process inside Download.
            CheckBox6.ForeColor = Color.Green
            CheckBox6.Checked = True

            ' The library download is chained here, so it shares this phase's progress bar run
            ' rather than getting its own reset.
            downloadDLL()

    End Sub

    ''' <summary>
    ''' Fetches each required assembly into the local dlls folder, always local even when a server
    ''' path is set. Each file name is used both for the URL under the dlls path and for the local
    ''' file name, and files already present are skipped.
    ''' </summary>
    Private Sub downloadDLL()
        Dim D As String
        Dim P As String
        ' This folder is not the FikPro root, so each DLL download adds the fractional step to the
        ' progress bar.
        P = "C:\Program Files (x86)\Mitero\FikPro\dlls"

        D = "CRVsPackageLib.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.CrystalReports.Design.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.CrystalReports.Engine.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.CrystalReports.TemplateEngine.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.Data.AdoDotNetInterop.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.Enterprise.Viewing.ReportSource.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.ClientDoc.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.CommLayer.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.CommonControls.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.CommonObjectModel.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.Controllers.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.CubeDefModel.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.DataDefModel.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.DataSetConversion.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.ObjectFactory.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.Prompting.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.ReportDefModel.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportAppServer.XmlSerialize.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.ReportSource.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.Shared.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.VSDesigner.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.Web.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "CrystalDecisions.Windows.Forms.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "FlashControlV71.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "Interop.AcroPDFLib.1.0.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "Interop.AcroPDFLib.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "ShockwaveFlashObjects.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "stdole.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "Interop.DAO.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "Interop.ADODB.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "Interop.MSDATASRC.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "Interop.MSDataReportLib.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "Interop.Microsoft.Office.Interop.Access.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "Interop.Microsoft.Office.Core.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

        D = "Interop.JRO.dll"
        If FILEEXIST(P & "\" & D, P) = False Then Download("http://vendor.example/fikpro/dlls/" & D, P & "\" & D, P)

    End Sub
    ''' <summary>
    ''' Fetches the Crystal Reports installer, the Access database engine, the main executable, the
    ''' updater and fikpro.ini into the local FikPro root. Each of these adds 25 to the bar in
    ''' Download.
    ''' </summary>
    Private Sub DownloadDatoteka()


        Dim P As String


        P = "C:\Program Files (x86)\Mitero\FikPro"
        If FILEEXIST(P & "\CristalReport32bit.MSI", P) = False Then Download("http://vendor.example/fikpro/CristalReport32bit.MSI", P & "\CristalReport32bit.MSI", P)

        If FILEEXIST(P & "\AccessDatabaseEngine.exe", P) = False Then Download("http://vendor.example/fikpro/AccessDatabaseEngine.exe", P & "\AccessDatabaseEngine.exe", P)

        ' This is the executable that the compatibility flag in frmMain_Load and the desktop
        ' shortcut both point to.
        If FILEEXIST(P & "\FIKPRO.exe", P) = False Then Download("http://vendor.example/fikpro/FIKPRO.exe", P & "\FIKPRO.exe", P)

        If FILEEXIST(P & "\updater.exe", P) = False Then Download("http://vendor.example/fikpro/updater.exe", P & "\updater.exe", P)

        ' An existing fikpro.ini is kept, so Config later writes its paths into the copy already
        ' there.
        If FILEEXIST(P & "\fikpro.ini", P) = False Then Download("http://vendor.example/fikpro/fikpro.ini", P & "\fikpro.ini", P)

        ' These four boxes are ticked together once every download above has returned, without a
        ' separate check for each file.
        CheckBox7.ForeColor = Color.Green
        CheckBox7.Checked = True

        CheckBox8.ForeColor = Color.Green
        CheckBox8.Checked = True

        CheckBox9.ForeColor = Color.Green
        CheckBox9.Checked = True

        CheckBox10.ForeColor = Color.Green
        CheckBox10.Checked = True

    End Sub

    ''' <summary>
    ''' Downloads one file and advances the progress bar. It skips the download when FILEEXIST finds
    ''' FileName's name in Putanja, fetches the file with WebClient using the logged-on user's
    ''' credentials, waits until the file is visible, and then adds a step whose size depends on the
    ''' target folder.
    ''' </summary>
    Private Sub Download(RemoteURL As String, FileName As String, Putanja As String)
        ' This check sits before the error handler, so a failure inside FILEEXIST, such as an
        ' invalid path, is not caught here.
        If FILEEXIST(FileName, Putanja) = True Then Exit Sub
        On Error GoTo GRESKA
        Using client As New WebClient
            client.Credentials = CredentialCache.DefaultCredentials
            ' DownloadFile blocks until the transfer ends and throws on network or file errors,
            ' which jumps to GRESKA.
            client.DownloadFile(RemoteURL, FileName)
        End Using
        ' Polls with DoEvents until the saved file is found; after a successful synchronous
        ' download this normally exits at once.
        Do
            Application.DoEvents()
            If FILEEXIST(FileName, Putanja) = True Then Exit Do

        Loop
        ' From here on errors are ignored, so a progress value above the bar's maximum, which
        ' makes the Value setter throw, just leaves the bar where it was.
        On Error Resume Next
        ' The size of the step is chosen by an exact, case-sensitive string comparison with the
        ' local root. Downloads into Template, dlls or a server folder take the else branch.
        If Putanja = "C:\Program Files (x86)\Mitero\FikPro" Then
            ProgressBar1.Value = ProgressBar1.Value + 25
        Else
            ' Value is an Integer, so the Double sum is rounded on assignment: starting at 0 the
            ' bar reads 5, then 5 + 5.26 = 10.26 gives 10, then 10 + 5.26 = 15.26 gives 15, so
            ' each step lands on 5 or 6.
            ProgressBar1.Value = ProgressBar1.Value + 5.2631578947368425
        End If
        Exit Sub

' Shows the failing URL and the error text, then End stops the whole installer, so later files are
' never fetched.
GRESKA:
        MsgBox("Preuzimanje datoteke nije uspjelo:" & vbCrLf & RemoteURL & vbCrLf & Err.Description & vbCrLf & "Provjerite vezu sa internetom i ponovo pokrenite setup.exe", vbExclamation)
        End
    End Sub


    ''' <summary>
    ''' Everything in the Try block is late bound, so a missing scripting component or a bad path
    ''' surfaces as an exception, and the function returns False.
    ''' </summary>
    Private Function CreateShortCut(ByVal TargetName As String, _
            ByVal ShortCutPath As String, _
            ByVal ShortCutName As String) As Boolean

        ' Create a link (at place provided as ByVal) to the requested target
        ' Create just any shortcut you want.
        ' ShortCutPath is expected to be an existing path
        ' Target should be a path to existing document or executable or folder
        ' ShortCutName should not contain full path information, and should 
        '    not have an extension. This function will add ".lnk" to the name.
        ' E.G. if CreateShortCut("C:\MYFile.doc","C:\MyPath","MyDocument") is 
        ' called, a shortcut "C:\MyPath\MyDocument.lnk" will be created to 
        ' point to "C:\MyFile.doc"

        Try
            Dim objShell As Object
            Dim objLink As Object
            Dim sLinkFile As String

            'Explicit late binding avoids need for reference to windows script host.
            objShell = CreateObject("WScript.Shell")
            sLinkFile = ShortCutPath + "\" + ShortCutName + ".lnk"
            objLink = objShell.CreateShortcut(sLinkFile)
            objLink.TargetPath = TargetName
            ' A WindowStyle of 1 makes the shortcut open the program in a normal window.
            objLink.WindowStyle = 1
            objLink.Save()

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Reads the Desktop path from the per-user Shell Folders key through the scripting shell's
    ''' RegRead. It has no error handling, so a missing value or component raises an error in the
    ''' caller.
    ''' </summary>
    Public Function GetDesktopFolder() As String

        GetDesktopFolder = CreateObject("WScript.Shell").regread _
            ("HKCU\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\Desktop")
    End Function

    ''' <summary>
    ''' Maps the hive enum to its root key, opens the subkey for writing or creates it, and sets one
    ''' value. It returns True only when every step succeeds and False on any exception. The key is
    ''' closed only on the success path.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As Microsoft.Win32.RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        Dim ParentKey As Microsoft.Win32.RegistryKey
        Dim Key As Microsoft.Win32.RegistryKey
        Try
            ' A hive value not listed here leaves ParentKey as Nothing, so OpenSubKey throws and
            ' the function returns False.
            Select Case ParentKeyHive
                Case Microsoft.Win32.RegistryHive.ClassesRoot
                    ParentKey = Microsoft.Win32.Registry.ClassesRoot
                Case Microsoft.Win32.RegistryHive.CurrentConfig
                    ParentKey = Microsoft.Win32.Registry.CurrentConfig
                Case Microsoft.Win32.RegistryHive.CurrentUser
                    ParentKey = Microsoft.Win32.Registry.CurrentUser
                Case Microsoft.Win32.RegistryHive.DynData
                    ParentKey = Microsoft.Win32.Registry.DynData
                Case Microsoft.Win32.RegistryHive.LocalMachine
                    ParentKey = Microsoft.Win32.Registry.LocalMachine
                Case Microsoft.Win32.RegistryHive.PerformanceData
                    ParentKey = Microsoft.Win32.Registry.PerformanceData
                Case Microsoft.Win32.RegistryHive.Users
                    ParentKey = Microsoft.Win32.Registry.Users
            End Select
            ' Opening with writable set to True is required for SetValue; a read-only handle would
            ' make the write throw.
            Key = ParentKey.OpenSubKey(SubKeyName, True)
            If Key Is Nothing Then
                ' CreateSubKey creates any missing intermediate keys in the path and returns a
                ' writable handle.
                Key = ParentKey.CreateSubKey(SubKeyName)
            End If
            ' The value's registry type is inferred from the object passed; the string given in
            ' frmMain_Load is stored as a string value.
            Key.SetValue(ValueName, Value)
            Key.Close()
            WriteToRegistry = True
        Catch ex As Exception
            WriteToRegistry = False
        End Try

        Return WriteToRegistry
    End Function

    ''' <summary>
    ''' Writes the database locations into section BAZE of the local fikpro.ini, which
    ''' DownloadDatoteka fetched earlier if it was missing.
    ''' </summary>
    Private Sub Config()
        Dim INI As IniFile = New IniFile("C:\Program Files (x86)\Mitero\FikPro\fikpro.ini")

        ' With no server folder, every database key points at the local FikPro folder, the same
        ' place DownloadPredlozaka used as its fallback.
        If PUTANJA_BAZA = "" Then PUTANJA_BAZA = "C:\Program Files (x86)\Mitero\FikPro"
        ' The main database, template and data paths below are all derived from this one base. For
        ' a base of "\\srv\GsFikPro" they become "\\srv\GsFikPro\FIKPRO.mdb",
        ' "\\srv\GsFikPro\template" and "\\srv\GsFikPro\DATA".
        INI.PutINISetting("BAZE", "SERVER_PUTANJA", PUTANJA_BAZA)
        INI.PutINISetting("BAZE", "PATH_GLAVNA_BAZA", PUTANJA_BAZA & "\FIKPRO.mdb")
        INI.PutINISetting("BAZE", "DIR_TEMPLATE_BAZA", PUTANJA_BAZA & "\template")
        INI.PutINISetting("BAZE", "DIR_DATA_FOLDER", PUTANJA_BAZA & "\DATA")
        ' The temporary folder always stays on the local machine, whichever database location is
        ' chosen.
        INI.PutINISetting("BAZE", "FASCIKA_TMP", "C:\Program Files (x86)\Mitero\FikPro")

    End Sub

End Class
