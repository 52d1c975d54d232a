''' <summary>
''' Downloads the file at the URL given as the first command-line argument, saves it as
''' FirePanelXP.exe in the working directory, then starts that program. Loading the form starts
''' Timer1, whose tick does the download and then arms Timer2, whose tick launches the program and
''' closes the form.
''' </summary>
Public Class update

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub update_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping first means the download runs once.
        Timer1.Stop()
        Dim strArgs() As String

        strArgs = System.Environment.GetCommandLineArgs()
        ' Index 0 holds the updater's own path, so the URL is at index 1.
        If strArgs.Length < 2 OrElse strArgs(1) = Nothing Then
            MsgBox("Please dont run this manually, FirePanel XP requires this for updates.")
            Me.Close()
            Exit Sub
        Else
            Dim myWebClient As Net.WebClient
            myWebClient = New Net.WebClient()
            Try
                IO.File.WriteAllBytes(System.Environment.CurrentDirectory & "/FirePanelXP.exe", myWebClient.DownloadData(strArgs(1)))
                MsgBox("Update Successful")
            Catch ex As Net.WebException
                MsgBox("Update Failed: " & ex.Message)
            End Try
        End If
        ' Reached after success or a caught web failure, so the program is started either way.
        Timer2.Enabled = True
        Timer2.Start()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Disabling first keeps the launch from repeating.
        Timer2.Enabled = False
        System.Diagnostics.Process.Start("FirePanelXP.exe")
        Me.Close()
    End Sub

End Class
