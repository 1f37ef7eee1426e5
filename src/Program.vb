''' <summary>
''' Starts the program with the shared default instance of Form1 as its main form.
''' </summary>
Module Program

    <STAThread()> _
    Sub Main()

        Application.Run(Form1.GetInstance)

    End Sub

End Module
