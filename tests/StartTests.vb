''' <summary>
''' Checks application startup without running it: the protected OnCreateMainForm is called on a new
''' MyApplication through reflection. The base class's non-public MainForm property must then hold a
''' Form1 titled Secure Message.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartMakesForm1TheMainForm()
        Dim app As New Global.SecureMessage.My.MyApplication()
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(Global.SecureMessage.My.MyApplication).GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Dim main As Form = GetType(WindowsFormsApplicationBase).GetProperty("MainForm", flags).GetValue(app, Nothing)
        Assert.IsType(Of Global.SecureMessage.Form1)(main)
        Assert.Equal("Secure Message", main.Text)
    End Sub

End Class
