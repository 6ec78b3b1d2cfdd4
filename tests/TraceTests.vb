Imports TGL

''' <summary>
''' The trace window (Tool > Trace) of the started program, on its UI thread.
''' </summary>
Public Class TraceTests

    ''' <summary>
    ''' Three rows are added and the middle one is deleted through the trace window's own menu, so
    ''' the count in the main window's status bar must follow the list from 3 to 2.
    ''' </summary>
    <Fact>
    Public Sub DeletingTheSelectedRowUpdatesTheMainWindowsCount()
        Dim main = AppFixture.Main
        AppFixture.AtLevel(3, Sub()
                                  Dim trace As frmTrace = TGL.My.MyProject.Forms.frmTrace
                                  main.mnuTrace.PerformClick()
                                  ' TraceClear is shared and the frmTrace form is the project's
                                  ' default instance, so rows left by earlier tests are cleared
                                  ' first; otherwise the count would not start from 3.
                                  frmTrace.TraceClear()
                                  ' Adds horizontal lines at y = 10, 20 and 30, which makes three
                                  ' rows.
                                  For y = 10 To 30 Step 10
                                      trace.TraceAdd(0, y, 0, 0, 0, frmMain.LINE_H, 1, 0, Color.Red)
                                  Next
                                  ' Only the part before the slash is checked; the part after it
                                  ' is left open.
                                  Assert.StartsWith("003/", main.stsCount.Text)
                                  ' Index 1 is the middle row (y = 20). Delete acts on the
                                  ' selected row.
                                  TraceList(trace).Items(1).Selected = True
                                  trace.DeleteToolStripMenuItem.PerformClick()
                                  Assert.StartsWith("002/", main.stsCount.Text)
                                  ' The list and the window are shared with the other tests, so
                                  ' they are emptied and hidden before the next test.
                                  frmTrace.TraceClear()
                                  trace.Hide()
                              End Sub)
    End Sub

    <Fact>
    Public Sub SavedTraceLoadsBackAfterClear()
        ' The "N" format gives 32 hex digits with no hyphens, so each run gets its own temporary
        ' file name.
        Dim json = Path.Combine(Path.GetTempPath(), $"tgl_trc_{Guid.NewGuid():N}.json")
        AppFixture.AtLevel(3, Sub()
                                  Dim trace As frmTrace = TGL.My.MyProject.Forms.frmTrace
                                  AppFixture.Main.mnuTrace.PerformClick()
                                  Try
                                      frmTrace.TraceClear()
                                      trace.TraceAdd(5, 6, 0, 0, 0, frmMain.LINE_V, 2, 0, Color.Blue)
                                      trace.TraceAdd(7, 8, 30, 40, 0, frmMain.LINE_R, 1, 0, Color.Red)
                                      ' The row texts are taken before saving, so the file can be
                                      ' checked by how it reads back.
                                      Dim saved = Rows(trace)
                                      ' FileToOpen is set again before each Save or Load click.
                                      AppFixture.FileToOpen = json
                                      trace.SaveToolStripMenuItem.PerformClick()
                                      trace.AllClearToolStripMenuItem.PerformClick()
                                      Assert.Empty(Rows(trace))
                                      AppFixture.FileToOpen = json
                                      trace.LoadToolStripMenuItem.PerformClick()
                                      ' The list comparison follows row order and every column, so
                                      ' a saved file that loads rows reordered or changed fails.
                                      Assert.Equal(saved, Rows(trace))
                                      ' A loaded mesh of offset 0 (the file does not check it) is redrawn without hanging.
                                      File.WriteAllText(json, "{""FileType"":""TurboGuideLine.Trace"",""Version"":1,""DATA"":[{""x1"":0,""y1"":0,""x2"":0,""y2"":0,""deg"":0.0,""mode"":""MESH"",""width"":1,""style"":""SOLID"",""color"":""#FF0000""}]}")
                                      AppFixture.FileToOpen = json
                                      trace.LoadToolStripMenuItem.PerformClick()
                                      AppFixture.Main.mnuRepaint.PerformClick()
                                      ' After the reload the list already holds 2 rows, so 3 rows
                                      ' show that Load adds to the list rather than replacing it.
                                      ' The Repaint click must return before this line is reached.
                                      Assert.Equal(3, Rows(trace).Count)
                                  Finally
                                      ' This cleanup runs even when an assertion fails, so the
                                      ' temporary file is removed and the shared list is emptied.
                                      frmTrace.TraceClear()
                                      trace.Hide()
                                      File.Delete(json)
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>The trace window's list of rows (frmTrace puts its shared list view on pnl).</summary>
    Private Shared Function TraceList(trace As frmTrace) As ListView
        ' First() throws if pnl holds no ListView.
        Return trace.pnl.Controls.OfType(Of ListView)().First()
    End Function

    Private Shared Function Rows(trace As frmTrace) As List(Of String)
        ' The sub-item texts of each row are joined with "|", so one string stands for a whole
        ' row, every column included.
        Return TraceList(trace).Items.Cast(Of ListViewItem)().
            Select(Function(r) String.Join("|", r.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(c) c.Text))).ToList()
    End Function
End Class
