Imports System.Collections.ObjectModel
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

End Module
