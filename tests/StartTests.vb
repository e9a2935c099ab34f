<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub FirstStartCreatesTrialAndDataFiles()
        Dim form As FormMain = StartMainForm()

        ' StartMainForm disposes any open forms and shows a new FormMain so its Load runs.
        ' Afterwards the title must show the trial text, and the four .pfpx data files and the
        ' .pfl1 license file must exist.
        Assert.Contains("Trial (29 days left)", form.lblTitle.Text)
        For Each name In {"PromptsList.pfpx", "PromptShortcuts.pfpx", "ProjectExtensions.pfpx", "ProjectSettings.pfpx"}
            Assert.True(File.Exists(Path.Combine(SettingsFolder, name)), name)
        Next
        Assert.True(File.Exists(Path.Combine(Utils.GetPath(Utils.PathType.License), "promptfusion.pfl1")))
        form.Dispose()
    End Sub
End Class
