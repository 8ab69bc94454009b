Public Class ArmTrajSim
    ''' <summary>
    ''' Angles are in radians: 4.712 is about 270 degrees, and 0.349 is about 20 degrees relative to
    ''' the humerus.
    ''' </summary>
    Public aarm As Single = 4.712  'Initial arm position in humerus segment angle
    Public barm As Single = 0.349   'Initial arm position in radius segment angle
    Public aarmsim As Single = 4.712  'Initial simulated arm position in humerus segment angle
    Public barmsim As Single = 0.349   'Initial simulated arm position in radius segment angle
    Public SeqRes As Single = 0.01   'Stepsize of the arm for each iterative step
    Public CartRes As Single = 0.09 'Stepsize of the arm for each iterative step
    Public Radius As Single = 2.25  'Length of the radius arm segment
    Public Humerous As Single = 1.75  'Length of the humerus arm segment
    Public Rmin As Single = 0.6
    Public ReachLmt As Single = 0.01
    Public pi As Single = 4 * Math.Atan(1)
    Public Endeff As Point   'End effector point
    Public Elbow As Point    'Elbow point
    Public sPos As Point   'Screen Postion Structure (real)
    Public Center As Point   'Arm Pivot point 
    Public TrajMode As String = "SequentialJoint"
    Public ObjectMode As String = "ScreenOnly"
    ''' <summary>
    ''' H and x are the end effector's vertical and horizontal targets. Paint replaces them with
    ''' values computed from the joint angles on the first redraw.
    ''' </summary>
    Public H As Single = -3.85
    Public x As Single = 0.43
    Public Structure realPoint    ' World Position Structure (real)
        Public X As Single
        Public Y As Single
    End Structure
    Public Kproa As Single
    Public Kinta As Single
    Public Kdrva As Single
    Public Kprob As Single
    Public Kintb As Single
    Public Kdrvb As Single
    Public thetasuma As Single = 0.0
    Public thetasumb As Single = 0.0
    Public curra As Single = 0
    Public currb As Single = 0
    Public vcapa As Single = 0
    Public vcapb As Single = 0
    Public thetaa As Single = aarm
    Public thetab As Single = barm
    Public wa As Single = 0
    Public wb As Single = 0
    Public vemfa As Single
    Public vemfb As Single
    Public thetagba As Single
    Public thetagbb As Single
    Public vpwma As Single
    Public vpwmb As Single
    Public mousex, mousey As Integer

    ''' <summary>
    ''' This is 180/pi, about 57.296.
    ''' </summary>
    Public RadtoDeg As Single = 45 / Math.Atan(1)
    Public CountstoDeg As Single = 0.072
    ''' <summary>
    ''' This matches CountstoDeg: 0.072 = 360/5000 degrees per count.
    ''' </summary>
    Public CountstoRad As Single = 2 * pi / 5000
    Public accumtime As Single = 0
    Public intervaltime As Single
    ''' <summary>
    ''' The carrier targets start at -12, so the first ramp goes downward.
    ''' </summary>
    Public vouta As Single = -12
    Public voutb As Single = -12
    Public vcc As Single
    Public tlast As Single = -1

    Private Sub ArmTrajectory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Enable double-buffering for this form
        Me.DoubleBuffered = True

        ' The form starts in screen-only mode, with the servo controls hidden and the timer off.
        txbxMeasAngA.Visible = False
        txbxMeasAngb.Visible = False
        txbxAngErr1.Visible = False
        txbxAngErr2.Visible = False
        lblMeasAng.Visible = False
        lblAngErr.Visible = False
        lblKpro.Visible = False
        lblKint.Visible = False
        txbxKpro1.Visible = False
        lblKdrv.Visible = False
        txbxKpro2.Visible = False
        txbxKint1.Visible = False
        txbxKint2.Visible = False
        txbxKdrva.Visible = False
        txbxKdrvb.Visible = False
        tmrReadPos.Enabled = False
        btnStowArm.Visible = False
        TxbxTime.Visible = False
        lbltime.Visible = False

    End Sub

    ''' <summary>
    ''' Double-click flips between the two joint solutions for the same end point. It relies on x
    ''' and H having been refreshed by the last Paint.
    ''' </summary>
    Private Sub ArmTrajectory_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDoubleClick
        Dim deltaangle As Single
        Dim phi As Single

        phi = Math.Atan2(H, x)
        deltaangle = aarm - phi   ' changes in angle between joint angle and ang from x,y to elbow pos
        ' This gives aarm = 2*phi - aarm. Together with barm = -barm, it mirrors the arm about the
        ' line from the shoulder to the end effector. The elbow switches sides while the end
        ' effector stays put.
        aarm -= 2 * deltaangle    ' aarm-(aarm-Phi)=Phi 
        aarm = LimitHumerAngle(aarm)
        barm = -barm
        barm = LimitRadAngle(barm)
        Me.Invalidate()
    End Sub

    Private Sub ArmTrajectory_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim phi As Single
        Dim Deltax As Single
        Dim Deltay As Single
        Dim deltahypo As Single
        Dim oldhypo As Single
        Dim newhypo As Single
        Dim newx As Single
        Dim newy As Single
        Dim cPos As New Point   'Mouse Postion Structure (screen)


        cPos = PointToClient(Cursor.Position) 'cPos is point in screen coordinates of the mouse

        'Sequential Joint motion (one motor at a time, humerus or radius)
        If TrajMode = "SequentialJoint" Then
            'Using the left button, control the "Humerus" arm segment
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' One pixel of horizontal drag turns the joint by one degree.
                aarm += pi / 180 * (cPos.X - mousex)
                aarm = LimitHumerAngle(aarm)
                Me.Invalidate()
                'Using the right button, control the "Radius" arm segment
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                barm += pi / 180 * (cPos.X - mousex)
                barm = LimitRadAngle(barm)
                Me.Invalidate()
            End If
            'Keep the arm angles within one revolution
            aarm = LimitHumerAngle(aarm)
            barm = LimitRadAngle(barm)

        End If

        If TrajMode = "Cartesian" Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Each mouse event moves the target a fixed 0.09 based only on the direction of
                ' motion. Vertical mouse motion changes x here.
                Deltax = CartRes * Math.Sign(cPos.Y - mousey) ' Sets magintude of movement along the x-axis
                newx = x + Deltax ' x position
                ' The candidate point is tested before it is committed, so the target stays inside
                ' the ring 0.5 < r < 4.0 set by the two segment lengths.
                If ((Math.Sqrt((H ^ 2) + (newx ^ 2))) < (Humerous + Radius) And (Math.Sqrt((H ^ 2) + (newx ^ 2))) > (Radius - Humerous)) Then
                    ' check Reachable area
                    x += Deltax 'Sets new position of the x-axis to simulatneously move the axis
                    AngleResolver() 'Calls angle resolver to calculate corresponding joint angles
                    Me.Invalidate() 'Forces the form to be redrawn/updated with the new 
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                ' Horizontal mouse motion changes H here; moving right increases H by 0.09.
                Deltay = -CartRes * Math.Sign(cPos.X - mousex) 'Sets magitude of movement
                newy = H - Deltay
                If ((Math.Sqrt((newy ^ 2) + (x ^ 2))) < (Humerous + Radius) And Math.Sqrt(newy ^ 2 + x ^ 2) > (Radius - Humerous)) Then
                    ' check Reachable area
                    H -= Deltay
                    AngleResolver()

                    Me.Invalidate()
                End If
            End If
        End If

        If TrajMode = "DualAxis" Then   'Difft to dual axis works for all motors at a time (Humerus and radius)
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Deltax = CartRes * Math.Sign(cPos.X - mousex)
                Deltay = CartRes * Math.Sign(cPos.Y - mousey)
                newx = x + Deltax
                newy = H - Deltay
                'resolving angle for both the radius and humerus simultaneously
                If ((Math.Sqrt((newy ^ 2) + (newx ^ 2))) < (Humerous + Radius) And (Math.Sqrt((newy ^ 2) + (newx ^ 2))) > (Radius - Humerous)) Then
                    x += Deltax
                    H -= Deltay
                    AngleResolver()
                    Me.Invalidate()
                End If
            End If
        End If


        If TrajMode = "AbsolutePosition" Then  'XY input from mouse click

            'If the left mouse is clicked within the limit of the screen, we pass the screen coordinates
            'to a function that converts it to World coordinates.  Angle resolution and calculation follows
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim wPos1 As New realPoint
                'Screen position is passed through ScrntoWrld
                ' The world window is +/-5 in both axes, matching the arm drawing.
                wPos1 = ScrntoWrld(-5, 5, 5, -5, cPos.X, cPos.Y)

                'The world coord function returns "World" coordinates that's assigned to the X,Y Screen
                'locations.  The new world coordinate limit is checked, and if different than the previous
                'instance, angle resolution and calculations follow
                newx = wPos1.X
                newy = wPos1.Y
                If ((Math.Sqrt((newy ^ 2) + (newx ^ 2))) < (Humerous + Radius) And (Math.Sqrt((newy ^ 2) + (newx ^ 2))) > (Radius - Humerous)) Then
                    x = newx
                    H = newy
                    AngleResolver()
                    Me.Invalidate()
                End If

            End If
        End If

        If TrajMode = "Polar" Then


            'Determining Screen coordinates in Polar form
            oldhypo = Math.Sqrt(x ^ 2 + H ^ 2)
            phi = Math.Atan2(H, x) ' Atan2 returns the angle of the point (x, h) in radians

            ' The radius changes by 0.09 per event along the current angle phi.
            If e.Button = Windows.Forms.MouseButtons.Right Then     'Moves the arm radially in a linear manner
                deltahypo = CartRes * Math.Sign(cPos.X - mousex)
                newhypo = oldhypo + deltahypo
                'resolving angle for both the radius and humerus simultaneously
                If (newhypo < (Humerous + Radius) And newhypo > (Radius - Humerous)) Then
                    oldhypo += deltahypo
                    x = oldhypo * Math.Cos(phi)
                    H = oldhypo * Math.Sin(phi)
                    AngleResolver()
                    Me.Invalidate()
                End If

            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then 'Sweeping motion 
                'phi is updated
                '(pi/ 180) is 1 degree,
                phi += pi / 180 * (cPos.X - mousex)
                'x is updated
                x = oldhypo * Math.Cos(phi)
                'H is updated
                H = oldhypo * Math.Sin(phi)
                ' No reach check is needed here, because sweeping phi leaves the radius unchanged.
                AngleResolver()
                Me.Invalidate()

            End If
        End If
        ' The previous mouse position is updated on every move event, even with no button down, so
        ' deltas are always per event.
        mousex = cPos.X
        mousey = cPos.Y

    End Sub

    Private Sub HandPosition(ByRef aangle As Single, ByRef bangle As Single)
        Dim Hand1, Hand1ver, Hand2, Hand2ver As Single
        'First point of the point of the end effector, in relation to the elbow
        Hand1 = Humerous * Math.Cos(aangle)
        Hand1ver = Humerous * Math.Sin(aangle)
        'Second point of the end effector in relation to the elbow
        Hand2 = Hand1 + Radius * Math.Cos(bangle + aangle)
        Hand2ver = Hand1ver + Radius * Math.Sin(bangle + aangle)
        WrldtoScrn(-5, 5, 5, -5, Hand2, Hand2ver)
        Endeff.X = sPos.X
        Endeff.Y = sPos.Y
    End Sub

    Private Sub ElbowPostion(ByRef aangle As Single)
        Dim Elbow1, Elbowver As Single
        'Finds the position of the Elbow
        Elbow1 = Humerous * Math.Cos(aangle)
        Elbowver = Humerous * Math.Sin(aangle)
        WrldtoScrn(-5, 5, 5, -5, Elbow1, Elbowver)
        Elbow.X = sPos.X
        Elbow.Y = sPos.Y
    End Sub

    ''' <summary>
    ''' The result goes into the sPos field and is not returned, so callers must read sPos
    ''' immediately. Both axes use the form width, which keeps the scale equal in x and y.
    ''' </summary>
    Private Sub WrldtoScrn(ByVal wLeft As Single, ByVal wTop As Single, ByVal wright As Single, ByVal wbottom As Single, ByVal wPosx As Single, ByVal wPosy As Single)
        Dim wwidth, wheigth As Single


        'Translates world coordinates into screen coordinates
        wwidth = Me.Width - 8
        wheigth = Me.Width - 8
        ' Center is recomputed from the current form width, so resizing moves the shoulder.
        Center.X = (Me.Width / 2) - 8
        Center.Y = (Me.Width + 163) / 2


        'Convert from world to Screen coordinates
        If (wPosx >= wLeft And wPosx <= wright) Then
            ' A coordinate outside the world window leaves that component of sPos at its previous
            ' value. The arm's reach of 4 stays inside +/-5.
            sPos.X = CType(wwidth / (wright - wLeft) * wPosx + Center.X, Integer)
        End If

        If (wPosy <= wTop And wPosy >= wbottom) Then
            sPos.Y = CType(wheigth / (wbottom - wTop) * wPosy + Center.Y, Integer)
        End If
    End Sub

    Private Sub ArmTrajectory_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim Pen2 As New Pen(Color.DarkRed, 4)
        Dim Pen3 As New Pen(Color.DimGray, 4)

        ' The simulated (measured) arm is drawn in gray only while the servo timer runs, and it is
        ' drawn beneath the commanded arm.
        If tmrReadPos.Enabled = True Then
            ElbowPostion(aarmsim)  'Calculates the screen coord for the elbow joint                
            HandPosition(aarmsim, barmsim)
            e.Graphics.DrawLine(Pen3, Center, Elbow)
            e.Graphics.DrawLine(Pen3, Elbow, Endeff)
        End If

        txbxTrajMode.Text = (TrajMode)



        ' The scale graphics are drawn before the commanded arm so the arm stays on top.
        ScaleExample(e) 'Loads graph
        ElbowPostion(aarm)  'Calculates the screen coord for the elbow joint
        HandPosition(aarm, barm)
        ' Every redraw rebuilds H and x from the joint angles. This is how joint-mode moves and
        ' the start values of H and x hand a consistent target to the Cartesian and polar modes.
        H = Humerous * Math.Sin(aarm) + Radius * Math.Sin(aarm + barm)
        x = Humerous * Math.Cos(aarm) + Radius * Math.Cos(aarm + barm)
        e.Graphics.DrawLine(Pen2, Center, Elbow)  'Draw arm links
        e.Graphics.DrawLine(Pen2, Elbow, Endeff)


        txbxAnglea.Text = (RadtoDeg * aarm).ToString("F3")
        txbxAngleb.Text = (RadtoDeg * barm).ToString("F3")
        txbxEndPosx.Text = x.ToString("F3")
        txbxEndPosy.Text = H.ToString("F3")
        Pen2.Dispose()
        Pen3.Dispose()
    End Sub

    Sub ScaleExample(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Pen1 As New Pen(Color.Blue, 1)
        'Draws a blue point that represests the shoulder
        e.Graphics.DrawRectangle(Pen1, CInt((Me.Width / 2) - 8) - 2, CInt((Me.Width + 163) / 2) - 2, 4, 4)
        'Draws blue circle representing reachable range of the arm
        e.Graphics.DrawEllipse(Pen1, 10, 103, Me.Width - 40, Me.Width - 40)
        ' Larger vertical line for position reference
        e.Graphics.DrawLine(Pen1, CInt(Me.Width / 2) - 8, 103, CInt(Me.Width / 2) - 8, Me.Width + 60)
        ' Larger horizontal line for position reference
        e.Graphics.DrawLine(Pen1, 10, CInt((Me.Width + 163) / 2), Me.Width - 30, CInt((Me.Width + 163) / 2))
        Pen1.Dispose()

    End Sub

    ''' <summary>
    ''' This solves for the joint angles that put the end effector at (x, H) by Newton iteration,
    ''' starting from the current aarm and barm. Starting there keeps the arm on the same elbow side
    ''' unless a step crosses the straight pose.
    ''' </summary>
    Private Sub AngleResolver()
        Dim deltatheta1 As Single
        Dim deltatheta2 As Single
        Dim m11 As Single 'partial derivative of end effector y position wrt theta1
        Dim m12 As Single ' partial derivative of end effector y position wrt theta2
        Dim m21 As Single ' partial derivative of end effector x position wrt theta1
        Dim m22 As Single 'partial derivative of end effector x position wrt theta2
        Dim deltaycalc As Single ' change in y to Move
        Dim deltaxcalc As Single ' change in x to Move

        ' There are at most 40 iterations. If it has not converged by then, the joints keep the
        ' last iterate and x, H keep the requested values until Paint recomputes them.
        Dim iterationcounter As Integer = 0
        Dim maxerror As Single = 0.000001
        Dim mindeterm As Single = 0.00000001

        'x and H are Cartesian coordinates of endeff from center
        'm11 though m22 are partial derivatives

        Do While iterationcounter < 40
            Dim currCalcy As Single 'Current cartesian computed y position
            Dim currCalcx As Single 'Current cartesian computed x position
            currCalcy = Humerous * Math.Sin(aarm) + Radius * Math.Sin(aarm + barm)
            currCalcx = Humerous * Math.Cos(aarm) + Radius * Math.Cos(aarm + barm)


            deltaycalc = H - currCalcy ' Difference between desired move y and computed change
            deltaxcalc = x - currCalcx 'Difference between desired move x and computed change

            ' On convergence the angles are wrapped, and x and H are then rebuilt from the wrapped
            ' angles, so the target matches the drawn arm exactly.
            If (Math.Abs(deltaycalc) <= maxerror And Math.Abs(deltaxcalc) <= maxerror) Then 'if we're within range of the error
                aarm = LimitHumerAngle(aarm)
                barm = LimitRadAngle(barm)

                H = Humerous * Math.Sin(aarm) + Radius * Math.Sin(aarm + barm)
                x = Humerous * Math.Cos(aarm) + Radius * Math.Cos(aarm + barm)
                Exit Sub

            End If
            ' The Jacobian rows are ordered y first, then x, which matches deltaycalc and
            ' deltaxcalc. Swapping either pair of rows would send the iteration the wrong way.
            m11 = Math.Cos(barm + aarm) * Radius + Math.Cos(aarm) * Humerous
            m12 = Math.Cos(barm + aarm) * Radius
            m21 = -Math.Sin(barm + aarm) * Radius - Math.Sin(aarm) * Humerous
            m22 = -Math.Sin(barm + aarm) * Radius

            ' The determinant works out to -Humerous*Radius*Sin(barm), so it is zero only when the
            ' radius segment is straight along the humerus or folded back on it. At the start pose
            ' it is 1.75*2.25*Sin(0.349), about -1.35.
            Dim Determinate As Single = m11 * m22 - m12 * m21
            ' Near that straight or folded pose the step below would divide by almost zero.
            ' Instead the target and both joints are reset to a fixed pose, and the method returns
            ' without reaching the requested point.
            If Math.Abs(Determinate) <= mindeterm Then
                H = -3.85
                x = 0.0
                aarm = 4.712
                barm = 0.349

                Exit Sub
            End If


            ' These are Cramer's rule on [m11 m12; m21 m22]*[d1; d2] = [deltay; deltax], so each
            ' step moves both joints by one Newton correction.
            deltatheta1 = (m22 * deltaycalc - m12 * deltaxcalc) / Determinate
            deltatheta2 = (-m21 * deltaycalc + m11 * deltaxcalc) / Determinate


            aarm += deltatheta1
            barm += deltatheta2
            iterationcounter += 1 ' Execute this loop at most 40 times
        Loop
    End Sub

    ''' <summary>
    ''' Floating-point Mod keeps the sign of its input, so the result lies in (-2*pi, 2*pi) and not
    ''' in [0, 2*pi). For example, -7 gives about -0.717.
    ''' </summary>
    Private Function LimitHumerAngle(ByVal aangle As Single)
        Dim ho As Single
        ho = aangle Mod (2 * pi)
        Return (ho)
    End Function

    Private Function LimitRadAngle(ByVal bangle As Single)
        Dim ro As Single
        ro = bangle Mod (2 * pi)
        Return (ro)
    End Function


    Private Sub ArmTrajectory_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        'Repaint window if its resized
        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' End terminates the application immediately, without running form closing events.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        End
    End Sub

    Private Sub mnu_Sing_Axis_Cartesian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Sing_Axis_Cartesian.Click
        'Option to select "Cartesian" trajectory mode
        TrajMode = "Cartesian"
        txbxTrajMode.Text = TrajMode
    End Sub

    Private Sub mnu_Sequential_Joint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Sequential_Joint.Click
        'Option to select "SequentialJoint" trajectory mode (one joint at a time)
        TrajMode = "SequentialJoint"
        txbxTrajMode.Text = TrajMode
    End Sub

    Private Sub mnu_Dual_Axis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Dual_Axis.Click
        'Option to select "DualAxis" trajectory mode
        TrajMode = "DualAxis"
        txbxTrajMode.Text = TrajMode
    End Sub

    Private Sub mnu_Polar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Polar.Click
        'Option to select "Polar" trajectory mode
        TrajMode = "Polar"
        txbxTrajMode.Text = TrajMode
    End Sub


    Private Sub mnu_ScreenAndHardware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ScreenAndHardware.Click
        ObjectMode = "ScreenAndHdware"


        txbxMeasAngA.Visible = True
        txbxMeasAngb.Visible = True
        TxbxTime.Visible = True
        lbltime.Visible = True
        txbxAngErr1.Visible = True
        txbxAngErr2.Visible = True
        lblMeasAng.Visible = True
        lblAngErr.Visible = True
        lblKpro.Visible = True
        lblKint.Visible = True
        lblKdrv.Visible = True
        txbxKpro1.Visible = True
        txbxKpro2.Visible = True
        txbxKint1.Visible = True
        txbxKint2.Visible = True
        txbxKdrva.Visible = True
        txbxKdrvb.Visible = True
        tmrReadPos.Enabled = True
        btnStowArm.Visible = True
        ' The simulated time per tick equals the timer interval in seconds.
        intervaltime = tmrReadPos.Interval / 1000.0
    End Sub


    Private Sub mnu_ScreenOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ScreenOnly.Click
        ObjectMode = "ScreenOnly"

        txbxMeasAngA.Visible = False
        txbxMeasAngb.Visible = False
        txbxAngErr1.Visible = False
        txbxAngErr2.Visible = False
        lblMeasAng.Visible = False
        lblAngErr.Visible = False
        lblKpro.Visible = False
        lblKint.Visible = False
        lblKdrv.Visible = False
        txbxKpro1.Visible = False
        txbxKpro2.Visible = False
        txbxKint1.Visible = False
        txbxKint2.Visible = False
        txbxKdrva.Visible = False
        txbxKdrvb.Visible = False
        tmrReadPos.Enabled = False
        btnStowArm.Visible = False
        TxbxTime.Visible = False
        lbltime.Visible = False

    End Sub


    ''' <summary>
    ''' This simulates the humerus servo: PID on arm angle error, triangle-carrier PWM amplifier,
    ''' then DC motor and gear. Current, speed, carrier and integral persist in fields between
    ''' calls.
    ''' </summary>
    Private Sub HumerusServoAmp_Motor(ByRef thetacmd As Single)

        Dim deltat, p1, beta, Ng, J, Kemf, Kt, L, Kamp, Km, Kcmp, thetaerr, jctr, torque As Single
        Kamp = 2000
        deltat = 0.0000001
        ' The integration step is 2000*1e-7/5 = 4e-5 s. With the default 100 ms timer interval,
        ' that is about 2500 steps per motor on each tick.
        beta = Kamp * deltat / 5
        Dim ea As Single = 12
        Kemf = 0.312 / (2 * pi)
        Km = 1.18
        Dim p2, ns As Single
        Dim Vs As Single = 50
        Kt = 981
        L = 0.0044
        J = 8.6
        Ng = 50
        Kcmp = 2

        ' The motor angle is reseeded from the arm angle through the 50:1 gear on each call.
        ' aarmsim is the state that carries over between ticks.
        thetaa = Ng * aarmsim
        Dim alpha, eb As Single

        ' The loop counts the time within this tick, 0 up to intervaltime, so the 4e-5 step is
        ' not lost in a large accumtime. The caller advances accumtime after both motors have run.
        For jctr = 0 To intervaltime Step beta
            thetaerr = thetacmd - aarmsim
            ' The integral is summed once per 4e-5 s step without scaling by time. It lives in a
            ' field, so it carries over between ticks and mode switches.
            thetasuma = thetasuma + thetaerr
            eb = wa / Ng

            ' The derivative term acts on measured arm speed, not on the change in error, so it
            ' brakes motion without kicking when the command jumps.
            ns = Kproa * thetaerr + Kinta * thetasuma - Kdrva * eb
            If Math.Abs(ns) > ea Then
                ns = ea * Math.Sign(ns)
            End If

            p2 = ((vouta - vcapa) / Kamp) / deltat

            ' Here p2*beta equals (vouta - vcapa)/5, so deltat cancels. Each step moves the
            ' carrier one fifth of the way toward vouta; from 0 toward -12 that is -2.4, -4.32,
            ' -5.86, then -7.08.
            vcapa = vcapa + p2 * beta
            ' Once the carrier passes +/-6, the target flips sign, which gives a triangle carrier.
            ' Kcmp*vcapa then spans about +/-12, the same range as the clamped ns.
            If vcapa >= ea / 2 Then
                vouta = -ea
            End If
            If vcapa <= -ea / 2 Then
                vouta = ea
            End If
            ' Comparing the carrier with ns gives the PWM output. When the two are exactly equal,
            ' vpwma keeps its previous value.
            If Kcmp * vcapa > ns Then
                vpwma = -Vs
            End If
            If Kcmp * vcapa < ns Then
                vpwma = Vs
            End If

            ' This is the armature current equation: the supply voltage minus the resistive drop
            ' and back-emf, divided by inductance, with explicit Euler steps.
            p1 = (vpwma - curra * Km - vemfa) / L
            curra = curra + p1 * beta
            torque = Kt * curra
            alpha = torque / J
            wa = wa + alpha * beta
            vemfa = Kemf * wa
            thetaa = thetaa + wa * beta
            aarmsim = thetaa / Ng

        Next jctr
    End Sub

    Private Sub RadiusServoAmp_Motor(ByRef thetacmd As Single)

        Dim deltat, p1, beta, Ng, J, Kemf, Kt, L, Kamp, Km, Kcmp, thetaerr, jctr, torque As Single
        Kamp = 2000
        deltat = 0.0000001
        beta = Kamp * deltat / 5
        Dim ea As Single = 12
        Kemf = 0.312 / (2 * pi)
        Km = 1.18
        Dim p2, ns As Single
        Dim Vs As Single = 50
        Kt = 981
        L = 0.0044
        J = 8.6
        Ng = 50
        Kcmp = 2

        thetab = Ng * barmsim
        Dim alpha, eb As Single

        For jctr = 0 To intervaltime Step beta
            thetaerr = thetacmd - barmsim
            thetasumb = thetasumb + thetaerr
            eb = wb / Ng

            ns = Kprob * thetaerr + Kintb * thetasumb - Kdrvb * eb
            If Math.Abs(ns) > ea Then
                ns = ea * Math.Sign(ns)
            End If

            p2 = ((voutb - vcapb) / Kamp) / deltat

            vcapb = vcapb + p2 * beta
            If vcapb >= ea / 2 Then
                voutb = -ea
            End If
            If vcapb <= -ea / 2 Then
                voutb = ea
            End If
            If Kcmp * vcapb > ns Then
                vpwmb = -Vs
            End If
            If Kcmp * vcapb < ns Then
                vpwmb = Vs
            End If

            p1 = (vpwmb - currb * Km - vemfb) / L
            currb = currb + p1 * beta
            torque = Kt * currb
            alpha = torque / J
            wb = wb + alpha * beta
            vemfb = Kemf * wb
            thetab = thetab + wb * beta
            barmsim = thetab / Ng

        Next jctr
    End Sub

    Private Sub tmrReadPos_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrReadPos.Tick
        Dim errordis, errordis2 As Single

        ' The timer is stopped while both motor models run, so the next interval is counted from
        ' the end of this tick.
        tmrReadPos.Stop()

        HumerusServoAmp_Motor(aarm)
        RadiusServoAmp_Motor(barm)

        accumtime += intervaltime
        TxbxTime.Text = accumtime.ToString("F2")

        txbxMeasAngb.Text = (barmsim * RadtoDeg).ToString("F3")
        txbxMeasAngA.Text = (aarmsim * RadtoDeg).ToString("F3")
        errordis = aarm - aarmsim
        errordis2 = barm - barmsim
        txbxAngErr1.Text = (errordis * RadtoDeg).ToString("F3")
        txbxAngErr2.Text = (errordis2 * RadtoDeg).ToString("F3")

        tmrReadPos.Start()
    End Sub

    Private Sub txbxAngA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxMeasAngA.TextChanged
        Me.Invalidate()
    End Sub

    Private Sub txbxAngB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxMeasAngb.TextChanged
        Me.Invalidate()
    End Sub
    Private Function bitounipo(ByVal Voltage As Single) As Single
        Dim vclamp, vout As Single

        'Clamp to +/-10 V and map to 0..5 V
        Select Case Voltage
            Case Is > 10
                vclamp = 10
            Case Is < -10
                vclamp = -10
            Case Else
                vclamp = Voltage
        End Select
        ' This maps -10 V to 0, 0 V to 2.5 and +10 V to 5.
        vout = (vclamp + 10) / 4
        Return (vout)
    End Function
    Private Function ScrntoWrld(ByVal wLeft As Single, ByVal wTop As Single, ByVal wright As Single, ByVal wbottom As Single, ByVal SPosx As Single, ByVal SPosy As Single)
        Dim wwidth, wheigth As Single

        Dim wPos As realPoint    ' World Position Structure (real)

        'Translates screen coordinates into world coordinates
        wwidth = Me.Width - 8
        wheigth = Me.Width - 8
        Center.X = (Me.Width / 2) - 8
        Center.Y = (Me.Width + 163) / 2


        'Convert from screen to world coordinates
        wPos.X = ((SPosx - Center.X) / wwidth) * (wright - wLeft)

        ' Here wbottom - wTop is negative, so screen y grows downward while world y grows upward.
        ' With wwidth 800, a click 80 pixels right of and below Center gives (1.0, -1.0).
        wPos.Y = (((SPosy - Center.Y) / wheigth) * (wbottom - wTop))
        Return (wPos)

    End Function

    Private Sub mnu_AbsolutePosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_AbsolutePosition.Click

        TrajMode = "AbsolutePosition"
        txbxTrajMode.Text = TrajMode
    End Sub

    Private Sub btnStowArm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStowArm.Click
        ' Only the commanded angles change. The simulated arm follows on later timer ticks.
        aarm = -1.655
        barm = -0.064
        Me.Invalidate()
    End Sub

    Private Sub txbxKpro1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxKpro1.TextChanged
        Try
            ' Designer code sets this box's text during initialization, which fires this handler.
            ' That is where the gain gets its starting value, since the field has no initializer.
            Kproa = Single.Parse(txbxKpro1.Text)
        Catch ex As Exception

            ' This fires on every keystroke, so a partial entry such as "-" or an empty box shows
            ' the message. When that happens, the gain keeps its previous value.
            MessageBox.Show(txbxKpro1.Text & " is not a valid value", _
                            "Invalid Value ", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub txbxKpro2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxKpro2.TextChanged
        Try
            Kprob = Single.Parse(txbxKpro2.Text)
        Catch ex As Exception

            MessageBox.Show(txbxKpro2.Text & " is not a valid  value", _
                            "Invalid Value ", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub txbxKint1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxKint1.TextChanged
        Try
            Kinta = Single.Parse(txbxKint1.Text)
        Catch ex As Exception

            MessageBox.Show(txbxKint1.Text & " is not a valid value", _
                            "Invalid Value ", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub txbxKint2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxKint2.TextChanged
        Try
            Kintb = Single.Parse(txbxKint2.Text)
        Catch ex As Exception

            MessageBox.Show(txbxKint2.Text & " is not a valid value", _
                            "Invalid Value ", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub txbxKdrva_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxKdrva.TextChanged
        Try
            Kdrva = Single.Parse(txbxKdrva.Text)
        Catch ex As Exception

            MessageBox.Show(txbxKdrva.Text & " is not a valid value", _
                            "Invalid Value ", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub txbxKdrvb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxKdrvb.TextChanged
        Try
            Kdrvb = Single.Parse(txbxKdrvb.Text)
        Catch ex As Exception

            MessageBox.Show(txbxKdrvb.Text & " is not a valid value", _
                            "Invalid Value ", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Error)
        End Try

    End Sub
End Class
