''' <summary>
''' The host's part and no more: opens the presentation named on the command line in the PowerPoint
''' stand-in, loads the add-in into it and shows the main window until it is closed.
''' </summary>
Module Program
    Sub Main(ByVal Args() As String)
        Application.EnableVisualStyles()
        Dim PowerPointApp As New PowerPoint.Application()
        PowerPointApp.Presentations.Open(Args(0))
        Dim Addin As New AddinModule(PowerPointApp)
        Application.Run(New PowerPoint.MainWindow(PowerPointApp))
    End Sub
End Module
