Imports System.Reflection

''' <summary>
''' Drives the program's forms as a user does: fresh database, login, and the answers to the
''' message boxes and dialogs that open while an action runs.
''' </summary>
Public Class Ui

    ''' <summary>Puts a clean database beside the program, as shipped.</summary>
    Public Shared Sub FreshDatabase()
        Dim strDir As String = Application.StartupPath
        For Each strName As String In {"mideLinOld.mdb", "mideLinNewDb.mdb", "optimize.lok"}
            File.Delete(Path.Combine(strDir, strName))
        Next
        SqlAbstract.Create().closeDatabase()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fresh.mdb"), Path.Combine(strDir, "mideLin.mdb"), True)
    End Sub

    ''' <summary>A fresh database with the first user logged in through the login form.</summary>
    Public Shared Sub LoggedIn()
        FreshDatabase()
        Dim fm As New FrmLogin
        fm.Show()
        fm.txtUserName.Text = "admin"
        fm.txtPasswd.Text = "admin"
        fm.cmdOk.PerformClick()
        Assert.Equal(DialogResult.OK, fm.DialogResult)
    End Sub

    ''' <summary>Three residents: 1 山田太郎 (room 101), 2 佐藤花子 and 3 山田花子 (both room 102).</summary>
    Public Shared Sub AddResidents()
        Dim sql As SqlAbstract = SqlAbstract.Create()
        sql.setClientAdd("1", "1", "山田太郎", "ヤマダタロウ", "1940/03/07", "101")
        sql.setClientAdd("2", "2", "佐藤花子", "サトウハナコ", "1945/11/20", "102")
        sql.setClientAdd("3", "2", "山田花子", "ヤマダハナコ", "1945/11/20", "102")
    End Sub

    ''' <summary>
    ''' Runs the action, answers every message box with the answer and hands every other dialog
    ''' that opens to onDialog. Returns the texts of the message boxes in the order shown.
    ''' </summary>
    Public Shared Function Run(ByVal action As Action, ByVal answer As DialogResult, _
                               Optional ByVal onDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, _
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not f.Modal OrElse Not seen.Add(f) Then Continue For
                    If f.GetType().Name = "MessageBoxForm" Then
                        shown.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                        f.DialogResult = answer
                    ElseIf onDialog IsNot Nothing Then
                        ' Later, so that this tick ends and the next one can answer the dialog's
                        ' own message boxes (Mono does not tick a timer that is still busy).
                        f.BeginInvoke(onDialog, f)
                    End If
                Next
            End Sub
        oTimer.Start()
        Try
            action()
        Finally
            oTimer.Stop()
            oTimer.Dispose()
        End Try
        Return shown
    End Function

End Class
