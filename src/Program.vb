''' <summary>
''' Entry point that enables visual styles, then runs the message loop with Form1 as the main
''' window.
''' </summary>
Friend Class Program

    Private Sub New()
    End Sub

    <STAThread()> _
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New Form1())
    End Sub

End Class
