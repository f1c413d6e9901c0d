Imports System.Reflection
Imports System.Windows.Forms

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Public Module Dialogs
    ' Runs action; each modal window that it opens is read ("caption: text" for a message box, else
    ' what read gives) and closed.
    Public Function Shown(action As Action, Optional read As Func(Of Form, String) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(w) w.Modal).ToList()
                    Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    seen.Add(If(text Is Nothing, read(f), f.Text & ": " & CStr(text.GetValue(f))))
                    f.Close()
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function
End Module
