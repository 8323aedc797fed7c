Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Made with New, not through My.Forms: Mono raises the ThreadAbortException of MainForm.Start
        ''' again only outside a reflection call, so only then does a refused start end the program.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.TordeZa.NetworkConfigurator.MainForm
        End Sub
    End Class
End Namespace
