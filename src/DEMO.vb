' Runs a looping self-demonstration on the main form: it moves and sizes the window, loads images
' embedded in the assembly into the form's picture box, and replays tables of drawing records
' through the form's line routines with timed pauses. demoGo is the entry point; it saves the
' status label and the p2pMode option, calls play repeatedly, and restores both at the end. play
' runs six stages, each clearing the picture, loading an image and handing a T_DEMODATA array to
' playdemo, which sends each record to a drawing call and then waits. Every pause goes through
' WAIT, which pumps window messages and polls the form's Esc flag through isBreak. A True result
' means Esc was pressed; it is passed straight up to demoGo, which then stops.
Imports System.Reflection

Module DEMO

    ''' <summary>
    ''' Position and size handed to demoWindowSize at the start of demoGo.
    ''' </summary>
    Const DEMO_LEFT As Integer = 0
    Const DEMO_TOP As Integer = 0
    Const DEMO_WIDTH As Integer = 1050
    Const DEMO_HEIGHT As Integer = 1219
    Const DEMO_MAX As Integer = 1000

    ''' <summary>
    ''' Marks a step with no pause: playdemo skips WAIT for a record whose delay equals -1, and the
    ''' same value is passed to goLine as its delay argument.
    ''' </summary>
    Const DEMO_DELAY_NO As Integer = -1
    ''' <summary>
    ''' The remaining values are milliseconds for WAIT, which sleeps in 100 ms passes, so each lasts
    ''' one pass longer than the value divided by 100; DEMO_DELAY0 still gives one 100 ms pass.
    ''' </summary>
    Const DEMO_DELAY0 As Integer = 0
    Const DEMO_DELAY1 As Integer = 100
    Const DEMO_DELAY2 As Integer = 200
    Const DEMO_DELAY3 As Integer = 300
    Const DEMO_DELAY4 As Integer = 400
    Const DEMO_DELAY5 As Integer = 500
    Const DEMO_DELAY10 As Integer = 1000
    Const DEMO_DELAY20 As Integer = 2000
    Const DEMO_DELAY30 As Integer = 3000
    Const DEMO_DELAY40 As Integer = 4000
    Const DEMO_DELAY50 As Integer = 5000

    'LineMode = 40 'No.40:Demo中心十字
    'LineMode = 44 'No.44:Demo外周枠
    'LineMode = 45 'No.45:Demoメッシュ
    Structure T_DEMODATA
        ''' <summary>
        ''' One drawing step for playdemo. x1 to y2 are passed to goLine as given; the mesh and
        ''' margin cases use only x1, and the edge and center-cross cases use none of the
        ''' coordinates.
        ''' </summary>
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        ''' <summary>
        ''' deg is passed only to goLine; demodata6 is the only table that sets it to a non-zero
        ''' value.
        ''' </summary>
        Dim deg As Integer
        ''' <summary>
        ''' Compared with the form's LINE_* members to pick the drawing routine; a value that
        ''' matches none of the four special cases goes to goLine.
        ''' </summary>
        Dim lmode As String
        ''' <summary>
        ''' A color constant, converted by frmMain.GetDrawColorCode each time the record is drawn.
        ''' </summary>
        Dim lcolor As Integer
        Dim lwidth As Integer
        Dim lstyle As Integer
        ''' <summary>
        ''' Milliseconds to wait after this step, or DEMO_DELAY_NO to go straight on to the next
        ''' record.
        ''' </summary>
        Dim delay As Long
    End Structure

    Private Sub res_list()
        Dim a As String() = Assembly.GetExecutingAssembly.GetManifestResourceNames
        For Each i As String In a
        Next
    End Sub

    ''' <summary>
    ''' Returns True as soon as Esc is seen, otherwise False after the whole wait. The limit w / 100
    ''' is a Double rounded to Long and the loop starts at 0, so 3000 ms gives 31 passes of 100 ms
    ''' (about 3.1 s) and 0 gives one pass. DoEvents in each pass lets the form repaint and process
    ''' input, so the Esc flag can change while the demo is running.
    ''' </summary>
    Private Function WAIT(ByVal w As Long) As Boolean
        Dim i As Long
        For i = 0 To w / 100
            If isBreak() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(DEMO_DELAY1)
        Next
        Return False
    End Function
    ''' <summary>
    ''' Reads and clears the form's Esc flag, so one key press is reported only once; any later
    ''' check sees False, which is why every caller must return the True all the way up.
    ''' </summary>
    Private Function isBreak() As Boolean
        If frmMain._ESC_KEY_ = True Then
            CM.DebOut("[DEM]Break", LVL_DEBUG)
            frmMain._ESC_KEY_ = False
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub demoGo()
        Dim savedText As String = frmMain.stsCount.Text
        Dim savedBackColor As Color = frmMain.stsCount.BackColor
        Dim savedForeColor As Color = frmMain.stsCount.ForeColor
        frmMain.stsCount.BackColor = Color.Blue
        frmMain.stsCount.ForeColor = Color.White
        frmMain.stsCount.Text = "DEMO"
        ' play sets opt.p2pMode to 0 and later to 1. The caller's value is kept here and put back
        ' after the loop, and the status label is restored the same way.
        Dim savedP2pMode As Integer = OptionCore.opt.p2pMode
        ' The wait cursor and DoEvents make the cursor change visible before the first long step.
        Application.UseWaitCursor = True
        Application.DoEvents()
        CM.DebOut("[DEB][DEM]Start", LVL_DEBUG)
        '-----------------------------------
        demoWindowSize(DEMO_LEFT, DEMO_TOP, DEMO_WIDTH, DEMO_HEIGHT)
        ' A short first pause of two passes (about 200 ms) follows the resize; Esc pressed during
        ' it skips the loop entirely.
        Dim brk As Boolean = WAIT(DEMO_DELAY1)
        Do Until brk
            ' Esc, seen by play or by the waits here, ends the loop. Otherwise the whole sequence
            ' repeats after a pause of about 5 s.
            If play() Then Exit Do
            brk = WAIT(DEMO_DELAY50)
        Loop
        CM.DebOut("[DEB][DEM]Finish", LVL_DEBUG)
        '-----------------------------------
        frmMain.stsCount.Text = savedText
        frmMain.stsCount.BackColor = savedBackColor
        frmMain.stsCount.ForeColor = savedForeColor
        OptionCore.opt.p2pMode = savedP2pMode
        ' Clears the picture and runs one WAIT pass; its result is ignored because the demo is
        ' already ending.
        ClearImage(False)
        Application.UseWaitCursor = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Writes the bounds into the shared wPosSize record and then calls frmMain.UpdateSizePos. The
    ''' values reach the form only through that record, so the call comes after the four
    ''' assignments.
    ''' </summary>
    Private Sub demoWindowSize(ByVal dleft As Integer, ByVal dtop As Integer, ByVal dwidth As Integer, ByVal dheight As Integer)
        ' ｳｨﾝﾄﾞｳｻｲｽﾞを調整する
        wPosSize.pos_x = dleft
        wPosSize.pos_y = dtop
        wPosSize.siz_w = dwidth
        wPosSize.siz_h = dheight
        frmMain.UpdateSizePos()
    End Sub

    ''' <summary>
    ''' Replaces the picture box image with an embedded resource named by its full manifest name,
    ''' such as TGL.demo_img.jpg. The lookup is case-sensitive and needs the namespace prefix.
    ''' </summary>
    Public Sub LoadImage(ByVal img_name As String)
        ' 埋め込みリソースの図を読み込む
        Using stream As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly. _
            GetManifestResourceStream(img_name)
            ' pbxに図を表示する
            ' The copy keeps no hold on the stream, which is closed when the Using block ends.
            frmMain.pbx.Image = New Bitmap(System.Drawing.Image.FromStream(stream))
            ' Normal size mode draws the image at its own size from the top-left corner, without
            ' scaling it to the box.
            frmMain.pbx.SizeMode = PictureBoxSizeMode.Normal
            ' Lets the picture box repaint before the caller goes on to its next step.
            Application.DoEvents()
        End Using
    End Sub

    ''' <summary>
    ''' Clears the form's client area through ClearClient, then returns True only if Esc was seen
    ''' during the wait that follows.
    ''' </summary>
    Private Function screen_clear(ByVal flg As Boolean) As Boolean
        frmMain.ClearClient(False, False, False)
        If flg = True Then
            ' Both branches go through WAIT so the cleared screen repaints. True adds a 500 ms
            ' pause, which is 6 passes. WAIT's True, after Esc, is passed on.
            Return WAIT(DEMO_DELAY5)
        Else
            Return WAIT(DEMO_DELAY0)
        End If
    End Function
    ''' <summary>
    ''' Works like screen_clear but calls ImageClear instead. With True it pauses for 5000 ms, which
    ''' is 51 passes; play always passes False, and demoGo calls it once more when the demo ends.
    ''' </summary>
    Private Function ClearImage(ByVal flg As Boolean) As Boolean
        frmMain.ImageClear()
        If flg = True Then
            Return WAIT(DEMO_DELAY50)
        Else
            Return WAIT(DEMO_DELAY0)
        End If
    End Function
    ''' <summary>
    ''' Replays one table in order, returning True at the first Esc and False when the table runs
    ''' out; an empty array returns False at once. Esc is checked before each record and again
    ''' during that record's wait, so a table of DEMO_DELAY_NO rows can still be stopped between
    ''' records.
    ''' </summary>
    Public Function playdemo(ByVal pdt() As T_DEMODATA) As Boolean
        For Each dt As T_DEMODATA In pdt
            If isBreak() Then Return True
            ' Mesh and margin pass x1 as their first value, while edge and center cross take only
            ' the line attributes. Every other mode goes to goLine with all fields; in these
            ' tables that covers the LINE_P, LINE_H, LINE_V, LINE_R and LINE_M rows.
            Select Case dt.lmode
                Case frmMain.LINE_MESH
                    frmMain.mesh(dt.x1, frmMain.GetDrawColorCode(dt.lcolor), dt.lwidth, dt.lstyle, False)
                Case frmMain.LINE_MARGIN
                    frmMain.LineMargin(dt.x1, frmMain.GetDrawColorCode(dt.lcolor), dt.lwidth, dt.lstyle, False)
                Case frmMain.LINE_EDGE
                    frmMain.Edge(frmMain.GetDrawColorCode(dt.lcolor), dt.lwidth, dt.lstyle, False)
                Case frmMain.LINE_CENTERCROSS
                    frmMain.CenterCross(frmMain.GetDrawColorCode(dt.lcolor), dt.lwidth, dt.lstyle, False)
                Case Else
                    '15,10,11,13,14
                    frmMain.goLine(dt.lmode, dt.x1, dt.y1, dt.x2, dt.y2, dt.deg, frmMain.GetDrawColorCode(dt.lcolor), dt.lwidth, dt.lstyle, False, DEMO_DELAY_NO, False, False, False, True)
            End Select
            ' Example: a DEMO_DELAY30 row waits 31 passes, about 3.1 s; a DEMO_DELAY3 row waits 4
            ' passes, about 0.4 s.
            If dt.delay <> DEMO_DELAY_NO Then
                If WAIT(dt.delay) Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Holds 32 LINE_P segments, each followed by a 300 ms pause: the first 19 are black and the
    ''' last 13 white. Most rows meet the previous one end to end; for example, (876,514) ends row 1
    ''' and begins row 2. The last black row returns to (876,659), the end of row 1. At about 0.4 s
    ''' per row, the table takes roughly 12.8 s plus drawing time.
    ''' </summary>
    Private demodata1() As T_DEMODATA = {
    New T_DEMODATA With {.x1 = 876, .y1 = 514, .x2 = 876, .y2 = 659, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 867, .y1 = 492, .x2 = 876, .y2 = 514, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 709, .y1 = 302, .x2 = 867, .y2 = 492, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 582, .y1 = 272, .x2 = 709, .y2 = 302, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 552, .y1 = 271, .x2 = 582, .y2 = 272, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 222, .y1 = 329, .x2 = 552, .y2 = 271, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 217, .y1 = 339, .x2 = 222, .y2 = 329, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 211, .y1 = 351, .x2 = 217, .y2 = 339, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 214, .y1 = 366, .x2 = 212, .y2 = 351, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 161, .y1 = 388, .x2 = 214, .y2 = 366, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 149, .y1 = 398, .x2 = 161, .y2 = 388, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 149, .y1 = 518, .x2 = 149, .y2 = 398, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 240, .y1 = 629, .x2 = 149, .y2 = 518, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 240, .y1 = 629, .x2 = 285, .y2 = 655, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 285, .y1 = 655, .x2 = 332, .y2 = 678, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 332, .y1 = 704, .x2 = 332, .y2 = 678, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 359, .y1 = 749, .x2 = 332, .y2 = 704, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 445, .y1 = 747, .x2 = 359, .y2 = 749, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 445, .y1 = 747, .x2 = 876, .y2 = 659, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 853, .y1 = 494, .x2 = 703, .y2 = 306, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 588, .y1 = 280, .x2 = 703, .y2 = 306, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 545, .y1 = 279, .x2 = 588, .y2 = 280, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 217, .y1 = 336, .x2 = 545, .y2 = 279, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 214, .y1 = 366, .x2 = 267, .y2 = 481, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 327, .y1 = 534, .x2 = 267, .y2 = 481, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 356, .y1 = 600, .x2 = 326, .y2 = 534, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 448, .y1 = 599, .x2 = 356, .y2 = 600, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 530, .y1 = 581, .x2 = 448, .y2 = 599, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 522, .y1 = 558, .x2 = 530, .y2 = 581, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 522, .y1 = 558, .x2 = 853, .y2 = 494, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 332, .y1 = 678, .x2 = 353, .y2 = 686, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
    New T_DEMODATA With {.x1 = 353, .y1 = 686, .x2 = 353, .y2 = 598, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3}
    }
    ''' <summary>
    ''' Two red vertical lines at x 874 and 150 and two blue horizontal lines at y 750 and 274, all
    ''' dotted and of width 5, each followed by about 3.1 s.
    ''' </summary>
    Private demodata2() As T_DEMODATA = {
        New T_DEMODATA With {.x1 = 874, .y1 = 527, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_V, .lcolor = COLOR_RED, .lwidth = 5, .lstyle = LINE_STYLE_DOT, .delay = DEMO_DELAY30},
        New T_DEMODATA With {.x1 = 150, .y1 = 527, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_V, .lcolor = COLOR_RED, .lwidth = 5, .lstyle = LINE_STYLE_DOT, .delay = DEMO_DELAY30},
        New T_DEMODATA With {.x1 = 361, .y1 = 750, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLUE, .lwidth = 5, .lstyle = LINE_STYLE_DOT, .delay = DEMO_DELAY30},
        New T_DEMODATA With {.x1 = 361, .y1 = 274, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLUE, .lwidth = 5, .lstyle = LINE_STYLE_DOT, .delay = DEMO_DELAY30}
    }
    ''' <summary>
    ''' The same 32 segments as demodata1, all in black and marked DEMO_DELAY_NO, so the whole
    ''' figure is drawn without pauses.
    ''' </summary>
    Private demodata3() As T_DEMODATA = {
        New T_DEMODATA With {.x1 = 876, .y1 = 514, .x2 = 876, .y2 = 659, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 867, .y1 = 492, .x2 = 876, .y2 = 514, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 709, .y1 = 302, .x2 = 867, .y2 = 492, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 582, .y1 = 272, .x2 = 709, .y2 = 302, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 552, .y1 = 271, .x2 = 582, .y2 = 272, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 222, .y1 = 329, .x2 = 552, .y2 = 271, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 217, .y1 = 339, .x2 = 222, .y2 = 329, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 211, .y1 = 351, .x2 = 217, .y2 = 339, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 214, .y1 = 366, .x2 = 212, .y2 = 351, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 161, .y1 = 388, .x2 = 214, .y2 = 366, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 149, .y1 = 398, .x2 = 161, .y2 = 388, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 149, .y1 = 518, .x2 = 149, .y2 = 398, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 240, .y1 = 629, .x2 = 149, .y2 = 518, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 240, .y1 = 629, .x2 = 285, .y2 = 655, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 285, .y1 = 655, .x2 = 332, .y2 = 678, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 332, .y1 = 704, .x2 = 332, .y2 = 678, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 359, .y1 = 749, .x2 = 332, .y2 = 704, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 445, .y1 = 747, .x2 = 359, .y2 = 749, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 445, .y1 = 747, .x2 = 876, .y2 = 659, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 853, .y1 = 494, .x2 = 703, .y2 = 306, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 588, .y1 = 280, .x2 = 703, .y2 = 306, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 545, .y1 = 279, .x2 = 588, .y2 = 280, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 217, .y1 = 336, .x2 = 545, .y2 = 279, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 214, .y1 = 366, .x2 = 267, .y2 = 481, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 327, .y1 = 534, .x2 = 267, .y2 = 481, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 356, .y1 = 600, .x2 = 326, .y2 = 534, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 448, .y1 = 599, .x2 = 356, .y2 = 600, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 530, .y1 = 581, .x2 = 448, .y2 = 599, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 522, .y1 = 558, .x2 = 530, .y2 = 581, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 522, .y1 = 558, .x2 = 853, .y2 = 494, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 332, .y1 = 678, .x2 = 353, .y2 = 686, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO},
        New T_DEMODATA With {.x1 = 353, .y1 = 686, .x2 = 353, .y2 = 598, .deg = 0, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY_NO}
    }
    ''' <summary>
    ''' 13 horizontal lines starting at x 10, with y going from 300 to 540 in steps of 20. The first
    ''' seven are black with widths 1 to 10, then width 10 in red, green, blue and white, then black
    ''' dashed and dotted.
    ''' </summary>
    Private demodata5() As T_DEMODATA = {
        New T_DEMODATA With {.x1 = 10, .y1 = 300, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLACK, .lwidth = 1, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 320, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLACK, .lwidth = 2, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 340, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 360, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLACK, .lwidth = 4, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 380, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLACK, .lwidth = 5, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 400, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLACK, .lwidth = 8, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 420, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLACK, .lwidth = 10, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 440, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_RED, .lwidth = 10, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 460, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_GREEN, .lwidth = 10, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 480, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLUE, .lwidth = 10, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 500, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_WHITE, .lwidth = 10, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 520, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLACK, .lwidth = 10, .lstyle = LINE_STYLE_DASH, .delay = DEMO_DELAY3},
        New T_DEMODATA With {.x1 = 10, .y1 = 540, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_H, .lcolor = COLOR_BLACK, .lwidth = 10, .lstyle = LINE_STYLE_DOT, .delay = DEMO_DELAY3}
    }
    ''' <summary>
    ''' One row each for the margin (80), center cross and mesh (200) routines, then one LINE_R and
    ''' one LINE_M row. Five LINE_P rows follow; these are the only rows in any table with a
    ''' non-zero deg. Each row is followed by about 3.1 s.
    ''' </summary>
    Private demodata6() As T_DEMODATA = {
    New T_DEMODATA With {.x1 = 80, .y1 = 0, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_MARGIN, .lcolor = COLOR_RED, .lwidth = 3, .lstyle = LINE_STYLE_DOT, .delay = DEMO_DELAY30},
    New T_DEMODATA With {.x1 = 0, .y1 = 0, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_CENTERCROSS, .lcolor = COLOR_WHITE, .lwidth = 3, .lstyle = LINE_STYLE_DOT, .delay = DEMO_DELAY30},
    New T_DEMODATA With {.x1 = 200, .y1 = 0, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_MESH, .lcolor = COLOR_GRAY, .lwidth = 1, .lstyle = LINE_STYLE_DOT, .delay = DEMO_DELAY30},
    New T_DEMODATA With {.x1 = 875, .y1 = 750, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_R, .lcolor = COLOR_GREEN, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY30},
    New T_DEMODATA With {.x1 = 965, .y1 = 764, .x2 = 0, .y2 = 0, .deg = 0, .lmode = frmMain.LINE_M, .lcolor = COLOR_BLUE, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY30},
    New T_DEMODATA With {.x1 = 726, .y1 = 318, .x2 = 820, .y2 = 433, .deg = 51, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY30},
    New T_DEMODATA With {.x1 = 588, .y1 = 716, .x2 = 720, .y2 = 690, .deg = -11, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY30},
    New T_DEMODATA With {.x1 = 462, .y1 = 288, .x2 = 337, .y2 = 311, .deg = -10, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY30},
    New T_DEMODATA With {.x1 = 149, .y1 = 437, .x2 = 149, .y2 = 482, .deg = -90, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY30},
    New T_DEMODATA With {.x1 = 211, .y1 = 594, .x2 = 241, .y2 = 628, .deg = 49, .lmode = frmMain.LINE_P, .lcolor = COLOR_BLACK, .lwidth = 3, .lstyle = LINE_STYLE_SOLID, .delay = DEMO_DELAY30}
    }
    ''' <summary>
    ''' Runs the six stages once and returns True as soon as any step reports Esc, so later stages
    ''' are not run; False means all stages finished and demoGo may repeat. The mode is set to
    ''' P2PMODE_FULL before stage 2 and to P2PMODE_SHORT before stage 5. So stage 1 uses the
    ''' caller's value on the first pass and P2PMODE_SHORT on later passes.
    ''' </summary>
    Public Function play() As Boolean
        CM.DebOut("[DEM][1/6]", LVL_DEBUG)
        ' Stage 1: the cleared screen gets 500 ms, then the image is shown for about 3.1 s before
        ' demodata2 is drawn over it.
        If screen_clear(True) Then Return True
        LoadImage("TGL.demo_img.jpg")
        If WAIT(DEMO_DELAY30) Then Return True

        If playdemo(demodata2) Then
            Return True
        End If

        CM.DebOut("[DEM][2/6]", LVL_DEBUG)
        ' P2PMODE_FULL stays in effect through stages 2, 3 and 4.
        OptionCore.opt.p2pMode = P2PMODE_FULL
        ' Each stage clears the previous image before loading its own; ClearImage(False) adds a
        ' single 100 ms pass.
        If ClearImage(False) Then Return True
        LoadImage("TGL.demo_img.jpg")
        If WAIT(DEMO_DELAY30) Then Return True

        If playdemo(demodata6) Then
            Return True
        End If

        CM.DebOut("[DEM][3/6]", LVL_DEBUG)
        If ClearImage(False) Then Return True
        LoadImage("TGL.demo_img2.jpg")
        ' Stage 3 steps the form's opacity down from 0.8 to 0.1, holding each level for
        ' WAIT(1000), which is 11 passes or about 1.1 s.
        frmMain.chgOpacity(0.8, False)
        Dim brk As Boolean = WAIT(DEMO_DELAY10)
        frmMain.chgOpacity(0.5, False)
        ' Once Esc is seen, OrElse skips the remaining waits, but the opacity calls still run, so
        ' a break passes straight through the fade to full opacity.
        brk = brk OrElse WAIT(DEMO_DELAY10)
        frmMain.chgOpacity(0.3, False)
        brk = brk OrElse WAIT(DEMO_DELAY10)
        frmMain.chgOpacity(0.1, False)
        brk = brk OrElse WAIT(DEMO_DELAY10)
        ' Full opacity is restored before the next step, or before the demo stops after Esc, so
        ' this call must stay after the fades.
        frmMain.chgOpacity(1, False)
        If brk OrElse WAIT(DEMO_DELAY10) Then Return True

        CM.DebOut("[DEM][4/6]", LVL_DEBUG)
        If ClearImage(False) Then Return True
        LoadImage("TGL.demo_img2.jpg")
        ' Stage 4 draws the width, color and style samples over the second image, then holds them
        ' for about 3.1 s.
        If playdemo(demodata5) Then
            Return True
        End If
        If WAIT(DEMO_DELAY30) Then Return True

        CM.DebOut("[DEM][5/6]", LVL_DEBUG)
        ' Stage 5 clears through screen_clear with no extra pause, then draws the demodata1 figure
        ' step by step in P2PMODE_SHORT.
        If screen_clear(False) Then Return True
        LoadImage("TGL.demo_img.jpg")
        OptionCore.opt.p2pMode = P2PMODE_SHORT
        If playdemo(demodata1) Then
            Return True
        End If

        CM.DebOut("[DEM][6/6]", LVL_DEBUG)
        If ClearImage(False) Then Return True
        LoadImage("TGL.demo_img2.jpg")
        ' Stage 6 draws the same figure in one go over the second image; the pause before the next
        ' round is demoGo's 5 s wait.
        If playdemo(demodata3) Then
            Return True
        End If
        Return False
    End Function

End Module
