' Starts the program on a single-threaded apartment thread and runs the default WaitMSG form
' instance until that form closes.
Partial Public Class WaitMSG

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(My.Forms.WaitMSG)
    End Sub

End Class
