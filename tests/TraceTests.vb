Imports TGL

''' <summary>
''' The trace window (Tool > Trace) of the started program, on its UI thread.
''' </summary>
Public Class TraceTests

    <Fact>
    Public Sub DeletingTheSelectedRowUpdatesTheMainWindowsCount()
        Dim main = AppFixture.Main
        AppFixture.AtLevel(3, Sub()
                                  Dim trace As frmTrace = TGL.My.MyProject.Forms.frmTrace
                                  main.mnuTrace.PerformClick()
                                  frmTrace.TraceClear()
                                  For y = 10 To 30 Step 10
                                      trace.TraceAdd(0, y, 0, 0, 0, frmMain.LINE_H, 1, 0, Color.Red)
                                  Next
                                  Assert.StartsWith("003/", main.stsCount.Text)
                                  trace.pnl.Controls.OfType(Of ListView)().First().Items(1).Selected = True
                                  trace.DeleteToolStripMenuItem.PerformClick()
                                  Assert.StartsWith("002/", main.stsCount.Text)
                                  frmTrace.TraceClear()
                                  trace.Hide()
                              End Sub)
    End Sub
End Class
