Option Strict Off

Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' What the WinForms tests reach the program's forms with: their controls and private fields by
''' name, and the modal windows they open, answered step by step by a timer on the test's thread.
''' </summary>
Friend Module FormSteps

    Friend Iterator Function AllControls(ByVal ctlParent As Control) As IEnumerable(Of Control)
        For Each ctl As Control In ctlParent.Controls
            Yield ctl
            For Each ctlChild As Control In AllControls(ctl)
                Yield ctlChild
            Next
        Next
    End Function

    Friend Function Find(ByVal frm As Form, ByVal sName As String) As Object
        Return frm.Controls.Find(sName, True).Single()
    End Function

    Friend Function Field(ByVal objOwner As Object, ByVal sName As String) As Object
        Return objOwner.GetType().GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(objOwner)
    End Function

    ''' <summary>
    ''' Runs work, which opens modal windows, while a timer on this thread hands each window that comes
    ''' up to the next step; a window still up when the steps have run out is closed. Mono's timer
    ''' does not tick again inside its own Tick, so each step is posted rather than run there.
    ''' </summary>
    Friend Sub Answering(ByVal work As Action, ParamArray steps() As Action(Of Form))
        Dim queSteps As New Queue(Of Action(Of Form))(steps)
        Dim frmsBefore As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        Dim exStep As Exception = Nothing
        Using tmrAnswer As New Timer With {.Interval = 300}
            AddHandler tmrAnswer.Tick, Sub()
                                           Dim frmTop As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(frm) frm.Visible AndAlso Not frmsBefore.Contains(frm))
                                           If frmTop Is Nothing Then Return
                                           If queSteps.Count = 0 Then frmTop.Close() : Return
                                           Dim stpNext As Action(Of Form) = queSteps.Dequeue()
                                           frmTop.BeginInvoke(Sub()
                                                                  Try
                                                                      stpNext(frmTop)
                                                                  Catch ex As Exception
                                                                      exStep = If(exStep, ex)
                                                                  End Try
                                                              End Sub)
                                       End Sub
            tmrAnswer.Start()
            work()
        End Using
        If exStep IsNot Nothing Then Throw New Exception("A step failed", exStep)
        Assert.Empty(queSteps)
    End Sub

End Module
