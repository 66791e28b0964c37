' Stand-in for Microsoft.VisualBasic's MsgBox, which throws PlatformNotSupportedException on this
' runtime (it needs System.Windows.Forms). It is compiled into the library, so the unqualified
' MsgBox calls in TankVent.vb bind to it: it shows the title and the prompt on standard error and
' returns MsgBoxResult.Ok, the answer of an OkOnly box.
Friend Module MessageBox
    Friend Function MsgBox(Prompt As Object, Buttons As MsgBoxStyle, Title As Object) As MsgBoxResult
        Console.Error.WriteLine("{0}: {1}", Title, Prompt)
        Return MsgBoxResult.Ok
    End Function
End Module
