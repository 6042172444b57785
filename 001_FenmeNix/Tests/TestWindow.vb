Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.Reflection

''' <summary>
''' The main window as the program shows it: the default instance, My.Forms.frmMain, that
''' CleanupCCF and AddFunctions reach, with the given functions in its IR file.
''' </summary>
Friend Module TestWindow

    Function ShowMain(ParamArray functions() As IRFunction) As frmMain
        ' Load opens each command-line argument as an IR file; the test host's own are not.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Global.FenmeNix.My.MyProject.Application, New ReadOnlyCollection(Of String)({}))
        ' Another test may have left the default instance unshown, with a file of its own.
        Global.FenmeNix.My.MyProject.Forms.frmMain = Nothing
        Dim frm = Global.FenmeNix.My.MyProject.Forms.frmMain
        frm.IRFile.IRFunctions.AddRange(functions)
        frm.Show()
        Return frm
    End Function

    Sub CloseMain(frm As frmMain)
        ' An unsaved file would ask whether to save it first.
        frm.IRFile.Saved = True
        frm.Close()
        ' Load's handlers stay on the shared IRLearner, and a closed window's IR_DataSent would show a
        ' message box on each later send.
        RemoveHandler IRLearner.DataSent, CType([Delegate].CreateDelegate(GetType(SerialComms.DataSentEventHandler), frm, "IR_DataSent"), SerialComms.DataSentEventHandler)
    End Sub

    Sub SelectOnly(frm As frmMain, ParamArray rows() As Integer)
        frm.gridFunctions.ClearSelection()
        For Each r In rows
            frm.gridFunctions.Rows(r).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Runs a handler while a timer answers, in turn, each modal window it opens (under Mono message
    ''' boxes and file dialogs are forms too). A window with no answer left, or still open after 20 s,
    ''' is closed, so no test can hang on one. Returns how many windows opened.
    ''' </summary>
    Function Answering(handler As Action, ParamArray answers() As Action(Of Form)) As Integer
        Dim seen As New List(Of Form)
        Dim deadline = DateTime.Now.AddSeconds(20)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim dlg = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
                                   If dlg Is Nothing Then Return
                                   If Not seen.Contains(dlg) Then
                                       seen.Add(dlg)
                                       If seen.Count <= answers.Length Then answers(seen.Count - 1).Invoke(dlg) : Return
                                   End If
                                   If seen.Count > answers.Length OrElse DateTime.Now > deadline Then dlg.Close()
                               End Sub
        timer.Start()
        Try
            handler()
        Finally
            timer.Dispose()
        End Try
        Return seen.Count
    End Function

    Function Press(button As String) As Action(Of Form)
        Return Sub(dlg) dlg.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Function

End Module
