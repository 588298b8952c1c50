Imports System.Reflection

' Input as the display gives it, for a dialog shown modally in a test.
Friend Module PostedInput
    ' A window message as the display sends it (a key or a mouse button at x, y); a click is taken at once (DoEvents), a
    ' key by the dialog's own message loop, which hands it to the dialog's keys first, as on the display.
    Sub Post(ByVal c As Control, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)
        Dim xplat As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI"), m As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
        xplat.GetMethod("PostMessage", BindingFlags.NonPublic Or BindingFlags.Static, Nothing, {GetType(IntPtr), m, GetType(IntPtr), GetType(IntPtr)}, Nothing).Invoke(Nothing, {c.Handle, [Enum].ToObject(m, msg), New IntPtr(wParam), New IntPtr(lParam)})
        For i As Integer = 1 To If(msg < &H200, 0, 5)
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ' Then, after the dialog's loop took what was posted (a dialog closed meanwhile does not get there).
    Sub Later(ByVal a As Action)
        Dim t As New Timer With {.Interval = 800}
        AddHandler t.Tick, Sub()
                               t.Dispose()
                               a()
                           End Sub
        t.Start()
    End Sub
End Module
