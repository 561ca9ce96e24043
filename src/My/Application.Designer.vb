Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Makes AltabexMain the main form of the program.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.Altabex.AltabexMain()
        End Sub

    End Class

End Namespace
