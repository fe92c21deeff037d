''' <summary>
''' Runs the assembly's entry point on its own STA thread, closes the first open form once the
''' message loop goes idle, then checks that this form was a Form1 and that the entry point returned
''' within thirty seconds.
''' </summary>
Public Class StartTest
    <Fact>
    Public Sub MainShowsForm1AndEndsWhenItCloses()
        Dim shown As Form = Nothing
        Dim ended As Boolean = False
        Dim run As New Thread(
            Sub()
                Dim onIdle As EventHandler = Nothing
                onIdle = Sub()
                             ' Unhooked first so the handler runs only once.
                             RemoveHandler Application.Idle, onIdle
                             shown = Application.OpenForms(0)
                             shown.Close()
                         End Sub
                AddHandler Application.Idle, onIdle
                GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
                ended = True
            End Sub)
        ' Windows Forms needs a single-threaded apartment.
        run.SetApartmentState(ApartmentState.STA)
        run.Start()
        Assert.True(run.Join(30000))
        Assert.IsType(Of Form1)(shown)
        Assert.True(ended)
    End Sub
End Class
