Imports PlateSolve

Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensAndKeepsItsBoundsInTheConfig()
        UI.Run(Sub()
                   Prog.Forms.fMain.Close()
                   Prog.Start()
                   Dim F = Prog.Forms.fMain
                   Assert.Equal(F.PlateSolveName, F.Text)
                   F.SetBounds(30, 40, 800, 600)
                   F.Close()
                   UI.Pump()
                   ' The default instance comes back as a new window that reads the config written at close.
                   Prog.Start()
                   Assert.NotSame(F, Prog.Forms.fMain)
                   Assert.Equal(New Drawing.Rectangle(30, 40, 800, 600), Prog.Forms.fMain.Bounds)
               End Sub)
    End Sub
End Class
