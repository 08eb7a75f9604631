Public Class FPTestTests

    <Fact>
    Sub DID()
        Dim oSeen = Drive(Sub(frm) CType(frm.Controls("btnDID"), Button).PerformClick())
        Assert.Contains("DeviceName: " & Environment.MachineName, oSeen.Single())
    End Sub

    <Fact>
    Sub Image()
        Dim oSeen = Drive(Sub(frm) CType(frm.Controls("btnImage"), Button).PerformClick(), "Cancel")
        Console.WriteLine(String.Join("|", oSeen))
    End Sub

End Class
