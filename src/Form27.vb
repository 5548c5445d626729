Imports System.ComponentModel
Imports System.Net
Imports System.IO

Public Class Form27
    Dim WithEvents bgw As New BackgroundWorker
    Dim WithEvents bgw1 As New BackgroundWorker
    Dim shObj = CreateObject("Shell.Application")

    Private Sub Form27_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Progress reporting is enabled before the worker starts, and the update check begins as
        ' soon as the form loads.
        bgw.WorkerReportsProgress = True
        bgw.RunWorkerAsync()
    End Sub

    Sub bgw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgw.DoWork
        ' Any failure in the version fetch, the version read or the download setup jumps to L1,
        ' which reports a failure, relaunches In_Out.exe and ends the process.
        On Error GoTo L1

        Dim Newversion As String

        ' Path.Combine returns its second argument when that argument is rooted, which StartupPath
        ' is, so the result is In_Out.exe in the startup folder.
        Dim exePath As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), Application.StartupPath & "\In_Out.exe")
        Dim req As HttpWebRequest = WebRequest.Create(" http://updates.example/update/In_Out/Version.txt")
        Dim response As HttpWebResponse = req.GetResponse()
        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())
        ' The whole response body, including any trailing whitespace, becomes the remote version
        ' text.
        Newversion = sr.ReadToEnd()
        sr.Close()


        Dim currentversion As String = FileVersionInfo.GetVersionInfo(exePath).ProductVersion
        If Newversion <> currentversion Then
            Dim finfo As New FileInfo(exePath)
            ' CircularProgress1 is owned by the UI thread, so Invoke marshals the IsRunning change
            ' from the worker thread.
            Me.Invoke(New Action(Of Object)(Sub(progress) progress.IsRunning = True), Me.CircularProgress1)
            Dim sourceURL As String = "http://updates.example/update/In_Out/update.zip"
            Dim sourceuri As New Uri(sourceURL)
            Dim webclient As New WebClient
            If Not (Directory.Exists(finfo.Directory.FullName)) Then Directory.CreateDirectory(finfo.Directory.FullName)
            AddHandler webclient.DownloadFileCompleted, AddressOf webclient_DownloadFileCompleted
            ' DownloadFileAsync returns at once, so DoWork exits here and
            ' webclient_DownloadFileCompleted finishes the update.
            webclient.DownloadFileAsync(sourceuri, Application.StartupPath & "\update.zip")
        Else
            MessageBox.Show("لايوجد تحديثات جديدة")
            Shell(Application.StartupPath & "\In_Out.exe", AppWinStyle.MinimizedFocus)
            End
        End If
        Exit Sub
L1:
        ' Toggles rather than clears the spinner, since it may or may not have been started before
        ' the failure.
        Me.Invoke(New Action(Of Object)(Sub(progress) progress.IsRunning = Not progress.IsRunning), Me.CircularProgress1)
        MessageBox.Show(" فشل عملية الاتصال بالانترنت")
        Shell(Application.StartupPath & "\In_Out.exe", AppWinStyle.NormalFocus)
        End
    End Sub

    Private Sub bgw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw.RunWorkerCompleted

    End Sub

    Private Sub CircularProgress1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles CircularProgress1.Paint
        ' The round Region is built only on the first paint, and later paints exit here.
        If Me.CircularProgress1.Region IsNot Nothing Then Exit Sub
        Using gp As New Drawing2D.GraphicsPath
            gp.AddEllipse(0, 0, Me.CircularProgress1.Width, Me.CircularProgress1.Height)
            Me.CircularProgress1.Region = New Region(gp)
        End Using
    End Sub
    Private Sub Form27_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Me.Region IsNot Nothing Then Exit Sub
        Using gp As New Drawing2D.GraphicsPath
            gp.AddEllipse(0, 0, Me.Width, Me.Height)
            Me.Region = New Region(gp)
        End Using
    End Sub

    Private Sub webclient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' On a download error, End stops the process, so the extraction below is never reached.
        If e.Error IsNot Nothing Then
            MessageBox.Show(" فشل عملية الاتصال بالانترنت")
            Shell(Application.StartupPath & "\In_Out.exe", AppWinStyle.NormalFocus)
            End
        End If
        Dim startupFolder = shObj.NameSpace(Application.StartupPath)
        Dim updateZip = shObj.NameSpace(Application.StartupPath & "\update.zip")
        ' CopyHere with option 16 answers yes to every overwrite prompt, so the zip's items
        ' replace existing files in the startup folder.
        startupFolder.CopyHere(updateZip.Items, 16)
        MessageBox.Show("تم استكمال التحميل بنجاح.")
        Shell(Application.StartupPath & "\In_Out.exe", AppWinStyle.NormalFocus)
        End
    End Sub
End Class
