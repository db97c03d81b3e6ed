Imports Microsoft.Win32

Public Class StartupTests
    <Fact>
    Public Sub StartRecordsMachineAndFirstRun()
        TestHost.EnsureStarted()
        Assert.False(String.IsNullOrEmpty(짗.Globals.MachineId))
        Assert.Equal("False", CStr(짗.Globals.ReadRegistryValue(Localization.StringTable.쨻, True)))
        Assert.True(Directory.Exists(짗.Globals.DocumentsAppFolder))
        Assert.True(Directory.Exists(짗.Globals.SettingsStore.LogFolder))
    End Sub
End Class
