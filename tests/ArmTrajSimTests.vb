''' <summary>
''' The real form, with the mouse events a user's drag or double-click raises.
''' </summary>
Public Class ArmForm
    Inherits ArmCmdSim.ArmTrajSim

    ' Puts the cursor at client point (px, py), as MouseMove reads it, raises the event and repaints.
    Public Sub MoveTo(button As MouseButtons, px As Integer, py As Integer)
        ' PointToScreen converts the client point to screen coordinates, so the real cursor and
        ' the event arguments name the same spot.
        Cursor.Position = PointToScreen(New Point(px, py))
        OnMouseMove(New MouseEventArgs(button, 0, px, py, 0))
        ' Refresh paints synchronously before it returns, so anything the paint writes into the
        ' boxes is in place when a test reads them on the next line.
        Refresh()
    End Sub

    Public Sub DoubleClickArm()
        ' The event carries a click count of 2 at client point (300, 300), and Refresh then
        ' repaints so the boxes show the result.
        OnMouseDoubleClick(New MouseEventArgs(MouseButtons.Left, 2, 300, 300, 0))
        Refresh()
    End Sub

    Public Function Boxes() As String()
        ' The order is end x, end y, angle a, angle b. Tests take the end point with Take(2) and
        ' the angles with Skip(2).
        Return {txbxEndPosx.Text, txbxEndPosy.Text, txbxAnglea.Text, txbxAngleb.Text}
    End Function

    ' Color shown on screen one pixel right of the middle of a humerus at angle a, beside the axis line.
    Public Function ColorOfHumerus(a As Single) As Integer
        ' (Width - 8) / 10 is the pixels-per-unit scale that the AbsolutePosition test also uses.
        ' Halving Humerous gives the midpoint. For example, with Width 608 and Humerous 3 the
        ' result is 60 * 1.5 = 90 pixels from Center.
        Dim scale = (Width - 8) / 10.0 * Humerous / 2
        Dim bmp As New Bitmap(1, 1)
        Using g = Graphics.FromImage(bmp)
            ' Y is subtracted because screen y grows downward. The pixel is copied from the
            ' screen, not from the form's buffer, so the form must be shown and uncovered.
            g.CopyFromScreen(PointToScreen(New Point(CInt(Center.X + Math.Cos(a) * scale) + 1, CInt(Center.Y - Math.Sin(a) * scale))), Point.Empty, New Size(1, 1))
        End Using
        ' Returning ToArgb lets callers compare against Color.X.ToArgb(), because Color equality
        ' also compares names and a pixel read back is never a named color.
        Return bmp.GetPixel(0, 0).ToArgb()
    End Function
End Class

''' <summary>
''' Each Fact builds a fresh form through WithForm and drives it only through menu clicks, mouse
''' events, text assignments and the timer ticks that PumpUntil lets through.
''' </summary>
Public Class ArmTrajSimTests
    ' Runs body on a thread of its own against a shown form; a body that hangs fails the test.
    Private Shared Sub WithForm(body As Action(Of ArmForm), Optional seconds As Integer = 60)
        ' An exception on the worker thread would not reach the test runner, so it is kept here
        ' and rethrown after Join.
        Dim err As Exception = Nothing
        Dim t As New Thread(Sub()
                                ' The form is created on the worker thread, so that thread owns
                                ' its window and every call in the body runs on it.
                                Dim f As New ArmForm()
                                Try
                                    f.Show()
                                    f.Refresh()
                                    body(f)
                                Catch ex As Exception
                                    err = ex
                                Finally
                                    ' Disposing in Finally closes the window even when the body
                                    ' throws.
                                    f.Dispose()
                                End Try
                            End Sub)
        ' As a background thread, a hung form cannot keep the test process alive after Join gives
        ' up.
        t.IsBackground = True
        ' Windows Forms needs a single-threaded apartment, and this must be set before Start.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(seconds * 1000), "the form's thread did not return")
        ' ExceptionDispatchInfo rethrows on the test thread while keeping the worker's stack
        ' trace.
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ' Lets the form handle its messages, and so its timer, until cond holds or seconds pass.
    Private Shared Function PumpUntil(cond As Func(Of Boolean), seconds As Double) As Boolean
        Dim sw = Stopwatch.StartNew()
        ' The condition is tested before any pumping, so one that already holds returns True at
        ' once.
        Do Until cond()
            If sw.Elapsed.TotalSeconds > seconds Then Return False
            ' No Application.Run loop is running on this thread, so a Windows.Forms.Timer only
            ' ticks when DoEvents dispatches its messages here.
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
        Return True
    End Function

    Private Shared Function Reach(f As ArmForm) As Double
        ' Length of the vector (x, H), used together with Atan2(H, x) as the polar pair in the
        ' Polar test.
        Return Math.Sqrt(f.x ^ 2 + f.H ^ 2)
    End Function

    <Fact>
    Public Sub Start_DrawsStartPoseInScreenOnlyMode()
        WithForm(Sub(f)
                     Assert.Equal({"0.768", "-3.865", "269.978", "19.996"}, f.Boxes())
                     Assert.Equal("SequentialJoint", f.txbxTrajMode.Text)
                     Assert.False(f.txbxMeasAngA.Visible OrElse f.txbxKpro1.Visible OrElse f.btnStowArm.Visible OrElse f.TxbxTime.Visible)
                     Assert.False(f.tmrReadPos.Enabled)
                     Assert.Equal(Color.DarkRed.ToArgb(), f.ColorOfHumerus(f.aarm))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SequentialJoint_LeftDragTurnsHumerusRightDragTurnsRadius()
        WithForm(Sub(f)
                     f.mnu_Sequential_Joint.PerformClick()
                     ' A move with no button held first places the cursor at (300, 300), and the
                     ' drags below are offsets from it.
                     f.MoveTo(MouseButtons.None, 300, 300)
                     f.MoveTo(MouseButtons.Left, 310, 300)
                     f.MoveTo(MouseButtons.Right, 295, 300)
                     ' The 10-pixel left drag in x shows up as +10 in angle a, and the 15-pixel
                     ' right drag back shows up as -15 in angle b.
                     Assert.Equal("279.978", f.txbxAnglea.Text)
                     Assert.Equal("4.996", f.txbxAngleb.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Cartesian_RightDragMovesXLeftDragMovesYAndSolvesAngles()
        WithForm(Sub(f)
                     f.mnu_Sing_Axis_Cartesian.PerformClick()
                     Assert.Equal("Cartesian", f.txbxTrajMode.Text)
                     f.MoveTo(MouseButtons.None, 300, 300)
                     ' A 10-pixel right drag down moves end x from 0.768 to 0.858 and leaves y at
                     ' -3.865.
                     f.MoveTo(MouseButtons.Right, 300, 310)
                     Assert.Equal({"0.858", "-3.865"}, f.Boxes().Take(2))
                     f.MoveTo(MouseButtons.Left, 320, 310)
                     ' Paint rebuilds the boxes from the joint angles, so they show where the solved arm ends.
                     Assert.Equal({"0.858", "-3.775"}, f.Boxes().Take(2))
                 End Sub)
    End Sub

    <Fact>
    Public Sub DualAxis_LeftDragMovesXAndYTogether()
        WithForm(Sub(f)
                     f.mnu_Dual_Axis.PerformClick()
                     f.MoveTo(MouseButtons.None, 300, 300)
                     f.MoveTo(MouseButtons.Left, 310, 290)
                     ' A diagonal of (+10, -10) pixels raises both x and y by 0.09.
                     Assert.Equal({"0.858", "-3.775"}, f.Boxes().Take(2))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Polar_RightDragChangesReachLeftDragSweepsAngle()
        WithForm(Sub(f)
                     f.mnu_Polar.PerformClick()
                     ' Reach and angle are taken before any drag, so the assertions below measure
                     ' change from the start pose.
                     Dim r0 = Reach(f), phi0 = Math.Atan2(f.H, f.x)
                     f.MoveTo(MouseButtons.None, 300, 300)
                     f.MoveTo(MouseButtons.Right, 290, 300)
                     ' The right drag 10 pixels left shortens the reach by 0.09. The left drag
                     ' back to x 300 keeps that reach and turns the angle by 10 degrees. Precision
                     ' 3 means three decimal places.
                     Assert.Equal(r0 - 0.09, Reach(f), 3)
                     f.MoveTo(MouseButtons.Left, 300, 300)
                     Assert.Equal(r0 - 0.09, Reach(f), 3)
                     Assert.Equal(phi0 + 10 * Math.PI / 180, Math.Atan2(f.H, f.x), 3)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AbsolutePosition_PutsEndPointUnderTheMouse()
        WithForm(Sub(f)
                     f.mnu_AbsolutePosition.PerformClick()
                     Dim scale = (f.Width - 8) / 10.0
                     ' The point is 1 unit right of Center and 2 units below it. Because screen y
                     ' is inverted, this is asserted as x 1.0 and H -2.0.
                     f.MoveTo(MouseButtons.Left, CInt(f.Center.X + 1.0 * scale), CInt(f.Center.Y + 2.0 * scale))
                     Assert.Equal(1.0, f.x, 1)
                     Assert.Equal(-2.0, f.H, 1)
                     ' Forward kinematics from the solved angles must land on the same x, to four
                     ' places.
                     Dim endx = f.Humerous * Math.Cos(f.aarm) + f.Radius * Math.Cos(f.aarm + f.barm)
                     Assert.Equal(f.x, endx, 4)
                 End Sub)
    End Sub

    <Fact>
    Public Sub MovesThatLeaveTheReachRingAreRefused()
        WithForm(Sub(f)
                     ' Each move below is expected to be refused, so the boxes must end equal to
                     ' this snapshot.
                     Dim start = f.Boxes()
                     f.MoveTo(MouseButtons.None, 300, 300)
                     f.mnu_Sing_Axis_Cartesian.PerformClick()
                     f.MoveTo(MouseButtons.Left, 290, 300)
                     f.mnu_Dual_Axis.PerformClick()
                     f.MoveTo(MouseButtons.Left, 300, 310)
                     f.mnu_Polar.PerformClick()
                     f.MoveTo(MouseButtons.Right, 310, 310)
                     f.mnu_AbsolutePosition.PerformClick()
                     Dim scale = (f.Width - 8) / 10.0
                     ' One point is 4.5 units from Center and the next only 0.3 units.
                     f.MoveTo(MouseButtons.Left, CInt(f.Center.X + 4.5 * scale), f.Center.Y)
                     f.MoveTo(MouseButtons.Left, CInt(f.Center.X + 0.3 * scale), f.Center.Y)
                     Assert.Equal(start, f.Boxes())
                 End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClick_FlipsElbowAndKeepsEndPoint()
        WithForm(Sub(f)
                     Dim a0 = f.aarm, b0 = f.barm
                     f.DoubleClickArm()
                     Assert.Equal({"0.768", "-3.865"}, f.Boxes().Take(2))
                     ' The elbow angle is asserted to be exactly negated, while angle a must
                     ' change beyond two decimal places and the end point text stays the same.
                     Assert.Equal(-b0, f.barm)
                     Assert.NotEqual(a0, f.aarm, 2)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ScreenAndHardware_RunsServosAndShowsMeasuredArm()
        WithForm(Sub(f)
                     f.mnu_ScreenAndHardware.PerformClick()
                     Assert.True(f.txbxMeasAngA.Visible AndAlso f.txbxKdrvb.Visible AndAlso f.btnStowArm.Visible AndAlso f.TxbxTime.Visible)
                     ' The limit is 10 seconds. Afterwards the time box must show accumtime to two
                     ' places, and the measured and error boxes must show radians converted with
                     ' RadtoDeg to three places.
                     Assert.True(PumpUntil(Function() f.accumtime > 0.25, 10))
                     Assert.Equal(f.accumtime.ToString("F2"), f.TxbxTime.Text)
                     Assert.Equal((f.aarmsim * f.RadtoDeg).ToString("F3"), f.txbxMeasAngA.Text)
                     Assert.Equal(((f.barm - f.barmsim) * f.RadtoDeg).ToString("F3"), f.txbxAngErr2.Text)
                     ' The gray simulated arm lies under the commanded one; swing the command away to see it.
                     f.MoveTo(MouseButtons.None, 300, 300)
                     f.MoveTo(MouseButtons.Left, 390, 300)
                     Assert.Equal(Color.DimGray.ToArgb(), f.ColorOfHumerus(f.aarmsim))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ScreenOnly_HidesServoControlsAndStopsTimer()
        WithForm(Sub(f)
                     f.mnu_ScreenAndHardware.PerformClick()
                     Assert.True(PumpUntil(Function() f.accumtime > 0, 10))
                     f.mnu_ScreenOnly.PerformClick()
                     ' The condition never holds, so PumpUntil pumps for the full half second and
                     ' its False result is ignored. An unchanged accumtime shows the timer no
                     ' longer advances.
                     Dim t = f.accumtime
                     PumpUntil(Function() False, 0.5)
                     Assert.Equal(t, f.accumtime)
                     Assert.False(f.tmrReadPos.Enabled OrElse f.txbxMeasAngA.Visible OrElse f.txbxKpro1.Visible OrElse f.btnStowArm.Visible OrElse f.TxbxTime.Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub GainBoxes_SetTheirJointsGains()
        WithForm(Sub(f)
                     f.mnu_ScreenAndHardware.PerformClick()
                     ' Each assignment goes through the box's text-changed path. The assertion
                     ' pairs the boxes ending in 1 or a with Kproa, Kinta and Kdrva, and those
                     ' ending in 2 or b with the b gains.
                     f.txbxKpro1.Text = "11" : f.txbxKint1.Text = "12" : f.txbxKdrva.Text = "13"
                     f.txbxKpro2.Text = "21" : f.txbxKint2.Text = "22" : f.txbxKdrvb.Text = "23"
                     Assert.Equal({11.0F, 12, 13, 21, 22, 23}, {f.Kproa, f.Kinta, f.Kdrva, f.Kprob, f.Kintb, f.Kdrvb})
                 End Sub)
    End Sub

    <Fact>
    Public Sub GainBox_TextThatIsNotANumberShowsMessageAndKeepsGain()
        WithForm(Sub(f)
                     f.mnu_ScreenAndHardware.PerformClick()
                     Dim caption As String = Nothing
                     ' The message for bad text is modal, so the assignment does not return until
                     ' it closes. This timer ticks inside that modal loop, records the caption of
                     ' the first open form other than f, and closes it.
                     Dim closer As New Windows.Forms.Timer() With {.Interval = 200}
                     AddHandler closer.Tick, Sub()
                                                 Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o IsNot f)
                                                 If box IsNot Nothing Then caption = box.Text : box.Close()
                                             End Sub
                     closer.Start()
                     f.txbxKdrva.Text = "x1"
                     closer.Stop()
                     ' The expected caption ends in a space, and the gain keeps its earlier value
                     ' of 20.
                     Assert.Equal("Invalid Value ", caption)
                     Assert.Equal(20.0F, f.Kdrva)
                 End Sub)
    End Sub

    <Fact>
    Public Sub StowArm_CommandsStowPoseAndSimulatedArmFollows()
        WithForm(Sub(f)
                     f.mnu_ScreenAndHardware.PerformClick()
                     f.btnStowArm.PerformClick()
                     f.Refresh()
                     ' Stow commands the angles -94.825 and -3.667 degrees. The simulated joints
                     ' then get up to 40 seconds, inside WithForm's 60, to come within 0.01 of
                     ' them.
                     Assert.Equal({"-94.825", "-3.667"}, f.Boxes().Skip(2))
                     Assert.True(PumpUntil(Function() Math.Abs(f.aarm - f.aarmsim) < 0.01 AndAlso Math.Abs(f.barm - f.barmsim) < 0.01, 40),
                                 $"measured {f.txbxMeasAngA.Text}, {f.txbxMeasAngb.Text} at {f.TxbxTime.Text} s")
                 End Sub)
    End Sub

    <Fact>
    Public Sub Tick_AfterLongRunIntegratesSameTimeAsFirstTick()
        WithForm(Sub(f)
                     ' The second form lives on the same thread, so one PumpUntil drives both
                     ' timers.
                     Dim late As New ArmForm()
                     late.Show()
                     For Each g In {f, late}
                         g.mnu_ScreenAndHardware.PerformClick()
                         g.btnStowArm.PerformClick()
                     Next
                     ' Starting late at 1030 while f starts near zero, exactly equal simulated
                     ' angles after their ticks show that the step does not grow with accumulated
                     ' time.
                     late.accumtime = 1030
                     Assert.True(PumpUntil(Function() f.accumtime > 0 AndAlso late.accumtime > 1030, 10))
                     Assert.Equal(f.aarmsim, late.aarmsim)
                     Assert.Equal(f.barmsim, late.barmsim)
                     late.Dispose()
                 End Sub, 20)
    End Sub

    <Fact>
    Public Sub Resize_RedrawsArmAroundNewCenter()
        WithForm(Sub(f)
                     f.Width -= 100
                     ' Integer division matches the expected center. The pump's result is ignored,
                     ' so a timeout fails on the assertion below instead.
                     PumpUntil(Function() f.Center.X = f.Width \ 2 - 8, 2)
                     Assert.Equal(CInt(f.Width / 2 - 8), f.Center.X)
                 End Sub)
    End Sub
End Class
