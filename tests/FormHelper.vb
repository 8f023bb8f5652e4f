<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared steps of the window tests. Settings go to a fresh temporary folder, never to the
''' user's own: Mono takes ApplicationData from XDG_CONFIG_HOME.
''' </summary>
Module FormHelper

    Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", MakeFolder())
    End Sub

    ''' <summary>
    ''' A new temporary folder holding the named empty files.
    ''' </summary>
    Function MakeFolder(ParamArray strFiles() As String) As String
        Dim strPath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(strPath)
        For Each strFile As String In strFiles
            File.WriteAllText(Path.Combine(strPath, strFile), "")
        Next
        Return strPath
    End Function

    ''' <summary>
    ''' The names of the files in the folder, sorted.
    ''' </summary>
    Function DiskFiles(strPath As String) As List(Of String)
        Dim lst As New List(Of String)
        For Each strFile As String In Directory.GetFiles(strPath)
            lst.Add(Path.GetFileName(strFile))
        Next
        lst.Sort()
        Return lst
    End Function

    ''' <summary>
    ''' Shows a frmReNameFile as the program does, runs the test on it and closes it.
    ''' </summary>
    Sub WithForm(objTest As Action(Of frmReNameFile))
        Dim frm As New frmReNameFile
        frm.Show()
        Application.DoEvents()
        Try
            objTest(frm)
        Finally
            frm.Close()
        End Try
    End Sub

    Function Items(objLst As ListBox) As List(Of String)
        Dim lst As New List(Of String)
        For Each obj As Object In objLst.Items
            lst.Add(obj.ToString)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Calls a control's protected On... method, for events with no public way to raise them.
    ''' </summary>
    Sub Raise(objC As Control, strMethod As String, objArgs As EventArgs)
        Dim objM = GetType(Control).GetMethod(strMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        objM.Invoke(objC, New Object() {objArgs})
    End Sub

End Module

''' <summary>
''' Answers the next modal dialog (message box, folder dialog, window) from a WinForms timer,
''' started before the click that opens it.
''' </summary>
Class ModalCloser
    Private WithEvents mTimer As New Timer With {.Interval = 100}
    Private mAnswer As DialogResult
    Public Dialog As Form

    Sub New(answer As DialogResult)
        mAnswer = answer
        mTimer.Start()
    End Sub

    ''' <summary>
    ''' The text of the message box that was answered.
    ''' </summary>
    ReadOnly Property MessageText As String
        Get
            Dim objF = Dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Return CStr(objF.GetValue(Dialog))
        End Get
    End Property

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        For Each objF As Form In Application.OpenForms
            If objF.Modal Then
                mTimer.Stop()
                Dialog = objF
                objF.DialogResult = mAnswer
                Exit For
            End If
        Next
    End Sub
End Class
