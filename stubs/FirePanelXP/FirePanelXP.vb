' Stand-in for the main program, FirePanelXP.exe, that starts this updater: it only notes that it was started.
Module FirePanelXP

    Sub Main()
        System.IO.File.AppendAllText("FirePanelXP.log", "FirePanelXP started" & System.Environment.NewLine)
    End Sub

End Module
