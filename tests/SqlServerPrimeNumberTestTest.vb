''' <summary>
''' SQL Server の代役を起動し、テストが終わったら止める
''' </summary>
Public Class StandInFixture
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds this fixture once for the test class, so every test shares one listener on port
    ''' 1433; the login and password given here must match what Connect types.
    ''' </summary>
    Public ReadOnly Listener As TcpListener = SqlServer.StandIn.Start("sa", "Passw0rd", GetType(UserDefinedFunctions).Assembly.Location)

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener makes AcceptTcpClient throw, which ends the accept loop.
        Listener.Stop()
    End Sub

End Class

''' <summary>
''' フォームを代役につなぎ、ボタンを押す
''' </summary>
Public Class SqlServerPrimeNumberTestTest
    Implements IClassFixture(Of StandInFixture)

    ''' <summary>
    ''' 起動時と同じくフォームを表示し、User/Password/Server を入れる
    ''' </summary>
    Private Shared Function OpenForm(ByVal password As String) As Form
        Dim form As New SqlServerPrimeNumberTest
        form.Show()
        Find(form, "User_TextBox").Text = "sa"
        Find(form, "Password_TextBox").Text = password
        Find(form, "Server_TextBox").Text = "localhost"
        Return form
    End Function

    ''' <summary>
    ''' 正しいログインで接続ボタンを押す
    ''' </summary>
    Private Shared Function Connect() As Form
        Dim form As Form = OpenForm("Passw0rd")
        Click(form, "Connection_Button")
        Return form
    End Function

    Private Shared Function Find(ByVal form As Form, ByVal name As String) As Control
        ' Searches nested controls too; with no match, indexing the empty result throws
        ' IndexOutOfRangeException.
        Return form.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Click(ByVal form As Form, ByVal name As String)
        CType(Find(form, name), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub Connect_EnablesBothRunButtonsOnlyWithTheLogin()
        Dim form As Form = Connect()
        ' つながったまま、もう一度接続できる
        Click(form, "Connection_Button")
        Assert.True(Find(form, "Local_Button").Enabled)
        Assert.True(Find(form, "Remote_Button").Enabled)

        form = OpenForm("wrong")
        ' No message loop is running, so the click handler's SqlException comes straight out of
        ' PerformClick.
        Dim wrong As SqlException = Assert.Throws(Of SqlException)(Sub() Click(form, "Connection_Button"))
        Assert.Equal(18456, wrong.Number)
        ' This is a fresh form, so the check shows that a failed login leaves the buttons
        ' disabled, not that it disables them again.
        Assert.False(Find(form, "Local_Button").Enabled)
        Assert.False(Find(form, "Remote_Button").Enabled)
    End Sub

    ''' <summary>
    ''' ローカル実行・リモート実行 (dbo.PrimeNumber) が経過時間をラベルに書く
    ''' </summary>
    <Theory>
    <InlineData("Local")>
    <InlineData("Remote")>
    Public Sub Run_ShowsTheElapsedTime(ByVal run As String)
        Dim form As Form = Connect()
        Click(form, run & "_Button")
        ' Only checks that the label parses as a TimeSpan in the current culture, not its value.
        Assert.True(TimeSpan.TryParse(Find(form, run & "_Label").Text, Nothing))
    End Sub

End Class
