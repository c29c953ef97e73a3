<Collection("App")>
Public Class StartTests
    Private ReadOnly App As AppFixture
    Public Sub New(app As AppFixture)
        Me.App = app
    End Sub

    <Fact>
    Public Sub StartPassesTheVersionGateToTheGreetingScreen()
        ' StartMainProcess builds the greeting screen only once Main has passed the gate.
        Assert.NotNull(TheCode.MainPanel)
        Assert.Equal("Bribetro", App.Ui(Function() TheCode.MainForm.Text))
    End Sub
End Class
