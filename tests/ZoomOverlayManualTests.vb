Imports TGL

''' <summary>
''' The zoom view, the overlay layer and the manual edit of a trace entry, on the started program
''' (AppFixture) and on its UI thread.
''' </summary>
Public Class ZoomOverlayManualTests

    Private Shared Function ZoomViewShown() As Boolean
        ' The zoom view is found by its caption among the open forms. A form that is still open
        ' but hidden counts as not shown.
        Return Application.OpenForms.Cast(Of Form)().Any(Function(frm) frm.Text = "Mouse Zoom" AndAlso frm.Visible)
    End Function

    <Fact>
    Public Sub ZoomViewMenuOpensAndClosesTheZoomView()
        Dim main = AppFixture.Main
        ' Zoom View is a level 3 item.
        AppFixture.AtLevel(3, Sub()
                                  ' The item toggles: the first click checks it and shows the
                                  ' view, and the second click unchecks it and the view must no
                                  ' longer be visible.
                                  main.mnuZoomView.PerformClick()
                                  Assert.True(main.mnuZoomView.Checked)
                                  Assert.True(ZoomViewShown())

                                  main.mnuZoomView.PerformClick()
                                  Assert.False(main.mnuZoomView.Checked)
                                  Assert.False(ZoomViewShown())
                              End Sub)
    End Sub

    <Fact>
    Public Sub OverlayShowsItsCanvasOnUpdateLayer()
        Dim main = AppFixture.Main
        AppFixture.Run(Sub()
                           Using ov As New GuideOverlayForm(main, False)
                               ' With 60×40 bounds, the line from (0,10) to (59,10) crosses the
                               ' full width, and (30,30) stays off it.
                               ov.SetOverlayBounds(New Rectangle(0, 0, 60, 40))
                               ov.Show(main)
                               Using g As Graphics = ov.CreateCanvasGraphics()
                                   g.DrawLine(Pens.Red, 0, 10, 59, 10)
                               End Using
                               ' Drawing alone reaches the canvas only.
                               Assert.Equal(GuideOverlayForm.HOLE_COLOR.ToArgb(), AppFixture.PixelShown(ov, 30, 10))

                               ' UpdateLayer moves the canvas to what is shown, so (30,10) on the
                               ' line turns red while (30,30) keeps the hole color.
                               ov.UpdateLayer()
                               Assert.Equal(Color.Red.ToArgb(), AppFixture.PixelShown(ov, 30, 10))
                               Assert.Equal(GuideOverlayForm.HOLE_COLOR.ToArgb(), AppFixture.PixelShown(ov, 30, 30))
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub ManualEditOkWritesTheEntryToTheTraceRow()
        Dim main = AppFixture.Main
        AppFixture.Run(Sub()
                           Dim trace As frmTrace = TGL.My.MyProject.Forms.frmTrace
                           Dim trc As New frmTrace.T_TRACE
                           frmTrace.TraceClear()
                           ' The later checks show that the first two arguments become x1 = 1 and
                           ' y1 = 2.
                           trace.TraceAdd(1, 2, 3, 4, 0, frmMain.LINE_H, 3, 0, Color.Red)
                           ' What a double-click on the first row does; in the dialog X1 is changed and OK pressed.
                           AppFixture.WhenShown("frmManual", Sub(dlg)
                                                                 ' Find with True also searches nested containers;
                                                                 ' (0) throws if no numX1 control exists.
                                                                 CType(dlg.Controls.Find("numX1", True)(0), NumericUpDown).Value = 50
                                                                 dlg.AcceptButton.PerformClick()
                                                             End Sub, Sub() trace.TraceEdit(0))

                           ' Only X1 was edited, so x1 reads 50 while y1 stays 2 and the color
                           ' stays red.
                           Assert.True(trace.TraceGetListView(0, trc))
                           Assert.Equal(50, trc.x1)
                           Assert.Equal(2, trc.y1)
                           ' Colors are compared by ARGB because Color equality also compares
                           ' whether the color is named, and a color rebuilt from ARGB would not
                           ' equal Color.Red.
                           Assert.Equal(Color.Red.ToArgb(), trc.lcolor.ToArgb())
                           frmTrace.TraceClear()
                       End Sub)
    End Sub

End Class
