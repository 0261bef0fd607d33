''' <summary>
''' Runs the real application startup, closes its first open form on the first Idle event, and
''' asserts that SettingsSaving was raised before Main returned.
''' </summary>
Public Class AppTests
    <Fact>
    Public Sub SavesSettingsWhenMainFormCloses()
        Dim saved = False
        Dim idle As EventHandler = Nothing
        idle = Sub()
                   ' Unhooks first so that later Idle events close no further forms.
                   RemoveHandler System.Windows.Forms.Application.Idle, idle
                   AddHandler Global.My.Settings.SettingsSaving, Sub() saved = True
                   Global.My.Application.OpenForms(0).Close()
               End Sub
        AddHandler System.Windows.Forms.Application.Idle, idle
        Global.My.MyApplication.Main({"stray"})
        Assert.True(saved)
    End Sub
End Class
