' Stand-in for the CRM host program: opens the host window with every part of parts.txt loaded.
Imports RSObjectModel

Module Program
    <STAThread>
    Sub Main()
        System.Windows.Forms.Application.EnableVisualStyles()
        ' As the host does, an exception a part lets escape is reported and the program goes on.
        System.Windows.Forms.Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        AddHandler System.Windows.Forms.Application.ThreadException, Sub(s, e) RSObjectModel.Application.ShowStatus(s, "Error: " & e.Exception.Message)
        Dim window As New HostWindow
        For Each failure In HostWindow.LoadParts(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "parts.txt"))
            Console.Error.WriteLine("Part not loaded: " & failure)
        Next
        System.Windows.Forms.Application.Run(window)
    End Sub
End Module
