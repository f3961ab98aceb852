' Starts the application. The about form is shown as a splash screen while the main gui is built,
' and any image files named on the command line are loaded. A rename dialog appears when the
' executable's file name differs from the expected one. The gui runs only when no other process
' holds the named mutex.
Imports System.IO
Imports System.Threading
Imports Utilities

Namespace TIC
Module main
    Dim LocRM As New System.Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)
    Private siMutex As Mutex

#Region "Main method"
    <STAThread()> Public Sub Main()
        ' GetCommandLineArgs puts the program path at index 0, which is why the loop skips the
        ' first element.
        Main(System.Environment.GetCommandLineArgs())
    End Sub

    Private Sub Main(ByVal args() As String)

        Dim CurrentProcessPath As String
        Dim ProjectFileName As String
        Dim processName As String

        Dim aboutForm As frmAbout = New frmAbout(True)
        Dim reNameForm As New frmRenameProjectEXE
        ' show logo screen during project load
        CurrentProcessPath = Process.GetCurrentProcess.MainModule.ModuleName
        processName = Path.GetFileNameWithoutExtension(CurrentProcessPath)
        aboutForm.Show()
        aboutForm.Refresh()


        ' Create guis
        Dim gui_object As gui = GuiFactory.getInstance()
        gui_object.setSplash(aboutForm)

        '  Load a TIC file either from the command line
        If args.Length > 1 Then
            Dim counter As Integer = 0
            Dim argValue As String
            For Each argValue In args
                If counter > 0 Then
                    Try
                        ' A file that fails to load shows a message, and the loop moves on to the
                        ' next argument.
                        gui_object.loadTICImage(argValue)
                    Catch ex As Exception
                        MsgBox(LocRM.GetString("MsgBoxLoadImageFromFileError"), MsgBoxStyle.Exclamation, LocRM.GetString("MsgBoxStandardErrorHeader"))
                    End Try
                End If
                counter = counter + 1
            Next
        End If

        ' Check if the current process has the same name as the project file name
        reNameForm.lblProjectBuild.Text = "FIRE_viewer.exe"

        ProjectFileName = Application.ExecutablePath
        ' Keeps only the text after the last slash or backslash, so a path ending in C:\x\app.exe
        ' yields app.exe.
        ProjectFileName = ProjectFileName.Substring(ProjectFileName.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
        ' The comparison is case-sensitive, so a name that differs only in letter case still opens
        ' the dialog.
        If ProjectFileName <> reNameForm.lblProjectBuild.Text Then
            reNameForm.ShowDialog()
        End If


        ' Show the image controls.
        siMutex = New Mutex(True, "ARGUS_FC_MUTEX")
        ' When this process created the mutex with ownership, WaitOne re-enters it. The single
        ' ReleaseMutex then drops only that extra count, so the mutex stays held while the gui
        ' runs, and a second instance fails here.
        If Not siMutex.WaitOne(0, False) Then
            MessageBox.Show("Please close all Argus 4 software and try again")
        Else
            siMutex.ReleaseMutex()
            Application.Run(gui_object)
        End If
    End Sub
#End Region

End Module
End Namespace
