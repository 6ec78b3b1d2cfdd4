Imports System.Threading

''' <summary>
''' Starts the program once, as a user does (the assembly's entry point, Startup.Main, runs frmMain),
''' on a UI thread of its own, and runs test code on that thread. Message boxes are answered with
''' Answer as they appear, and their captions are kept in Boxes.
''' </summary>
Public Class AppFixture
    Public Shared ReadOnly Boxes As New List(Of String)
    Public Shared Answer As DialogResult = DialogResult.OK
    ''' <summary>The file that the next file dialog opens or saves; Nothing cancels it.</summary>
    Public Shared FileToOpen As String
    ''' <summary>While True, open boxes are left to the test.</summary>
    Public Shared Hold As Boolean
    ''' <summary>Runs from the tick that first found the file dialog shown.</summary>
    Private Shared dialogShown As Stopwatch
    Private Shared mainForm As TGL.frmMain
    ''' <summary>The names of the menu items checked when the start ended (tests change them later).</summary>
    Public Shared StartChecked As List(Of String)

    Public Shared ReadOnly Property Main As TGL.frmMain
        Get
            If mainForm Is Nothing Then Start()
            Return mainForm
        End Get
    End Property

    Private Shared Sub Start()
        Dim ui As New Thread(Sub()
                                 Dim boxTimer As New System.Windows.Forms.Timer With {.Interval = 100}
                                 AddHandler boxTimer.Tick, Sub() AnswerBoxes()
                                 boxTimer.Start()
                                 GetType(TGL.frmMain).Assembly.EntryPoint.Invoke(Nothing, Nothing)
                             End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Dim sw = Stopwatch.StartNew()
        ' frmMain's Shown ends the start with BOOT_MODE = BOOT_RUN.
        Do Until TGL.GBL.BOOT_MODE = TGL.GBL.BOOT_RUN OrElse sw.Elapsed.TotalSeconds > 60
            Thread.Sleep(100)
        Loop
        mainForm = Application.OpenForms.OfType(Of TGL.frmMain)().First()
        ' Queued behind the start's own BeginInvoke (AfterShownCompleted).
        Run(Sub()
                Application.DoEvents()
                StartChecked = MenuItems(mainForm.mnuMain.Items).Where(Function(m) m.Checked).Select(Function(m) m.Name).ToList()
            End Sub)
    End Sub

    Private Shared Sub AnswerBoxes()
        If Hold Then Return
        For Each f In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
            Boxes.Add(f.Text)
            f.DialogResult = Answer
            f.Close()
        Next
        ' Mono's file dialog: the file name box is the plain ComboBox left empty.
        ' Its file view makes thumbnails of the folder's images on a thread that holds a lock while it
        ' waits for this thread, and closing the dialog takes that lock: it is answered only after a
        ' second, as a user would, once the thumbnails are made.
        For Each f In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.GetType().Name = "DialogForm" AndAlso x.Visible).ToList()
            If dialogShown Is Nothing Then dialogShown = Stopwatch.StartNew()
            If dialogShown.ElapsedMilliseconds < 1000 Then Continue For
            dialogShown = Nothing
            Dim all = AllControls(f).ToList()
            If FileToOpen IsNot Nothing Then
                all.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = FileToOpen
            End If
            all.OfType(Of Button)().First(Function(b) If(FileToOpen Is Nothing, {"Cancel"}, {"Open", "Save"}).Contains(b.Text)).PerformClick()
            FileToOpen = Nothing
        Next
    End Sub

    Private Shared Iterator Function MenuItems(items As ToolStripItemCollection) As IEnumerable(Of ToolStripMenuItem)
        For Each m In items.OfType(Of ToolStripMenuItem)()
            Yield m
            For Each x In MenuItems(m.DropDownItems)
                Yield x
            Next
        Next
    End Function

    Private Shared Iterator Function AllControls(c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each x In AllControls(k)
                Yield x
            Next
        Next
    End Function

    ''' <summary>A mouse button pressed on the control at (x, y), as Windows Forms raises it, with the pointer there.</summary>
    Public Shared Sub MouseDownAt(ctrl As Control, x As Integer, y As Integer)
        Cursor.Position = ctrl.PointToScreen(New Point(x, y))
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctrl, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>A key pressed on the control, as Windows Forms raises it.</summary>
    Public Shared Sub KeyDownAt(ctrl As Control, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctrl, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>The colour of a pixel of the form as it paints itself.</summary>
    Public Shared Function PixelShown(frm As Form, x As Integer, y As Integer) As Integer
        Using bmp As New Bitmap(frm.Width, frm.Height)
            frm.DrawToBitmap(bmp, New Rectangle(0, 0, frm.Width, frm.Height))
            Return bmp.GetPixel(x, y).ToArgb()
        End Using
    End Function

    ''' <summary>Runs the action with the licence mode and the menus as a start at that level sets them.</summary>
    Public Shared Sub AtLevel(mode As Integer, action As Action)
        Dim main = AppFixture.Main
        Run(Sub()
                           Dim saved = LicenseManager.LICENSE_MODE
                           LicenseManager.LICENSE_MODE = mode
                           MenuTable.MenuMode(mode, main.mnuMain, main, main.MENU_TABLE_MAIN, False, True, main.F)
                           Try
                               action()
                           Finally
                               LicenseManager.LICENSE_MODE = saved
                               MenuTable.MenuMode(saved, main.mnuMain, main, main.MENU_TABLE_MAIN, False, True, main.F)
                           End Try
                       End Sub)
    End Sub

    ''' <summary>
    ''' Runs open on the UI thread; once a form named formName shows (a modal dialog that open waits
    ''' for), action gets it and the form is closed.
    ''' </summary>
    Public Shared Sub WhenShown(formName As String, action As Action(Of Form), open As Action)
        Dim err As Exception = Nothing
        Run(Sub()
                Using tim As New System.Windows.Forms.Timer With {.Interval = 100}
                    AddHandler tim.Tick, Sub()
                                             Dim dlg = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = formName AndAlso f.Visible)
                                             If dlg Is Nothing Then Return
                                             tim.Stop()
                                             Try
                                                 action(dlg)
                                             Catch ex As Exception
                                                 err = ex
                                             End Try
                                             dlg.Close()
                                         End Sub
                    tim.Start()
                    open()
                End Using
            End Sub)
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    ''' <summary>Runs the action on the program's UI thread.</summary>
    Public Shared Sub Run(action As Action)
        Main.Invoke(action)
    End Sub

    ''' <summary>Lets the UI thread handle what is queued for a while (timers, BeginInvoke).</summary>
    Public Shared Sub Pump(ms As Integer)
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms
            Run(Sub() Application.DoEvents())
            Thread.Sleep(20)
        Loop
    End Sub
End Class
