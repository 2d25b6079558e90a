<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form0MainTests
    Implements IDisposable

    Private ReadOnly systemRoot As String
    Private form As Form0_Main

    Public Sub New()
        systemRoot = Path.Combine(Path.GetTempPath(), "elletec-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(systemRoot, "system32"))
        Environment.SetEnvironmentVariable("SystemRoot", systemRoot)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then form.Dispose()
        Directory.Delete(systemRoot, True)
    End Sub

    ' Makes the form as Sub Main does: My.Forms' default instance.
    Private Function Start() As Form0_Main
        form = ElleTec.My.MyProject.Forms.Form0_Main
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub Start_ShowsBothTabStripsWithAllTheirPages()
        Start()

        Assert.Equal("ElleTec", form.Text)
        Assert.Equal(4, form.TabControl2.TabPages.Count)
        Assert.Equal(7, form.tabControl.TabPages.Count)
    End Sub

End Class
