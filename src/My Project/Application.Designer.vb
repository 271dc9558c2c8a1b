Namespace My
    ''' <summary>
    ''' The program's start: My.Application opens Form1 as its main form.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ContinuedFractions.Form1
        End Sub
    End Class
End Namespace
