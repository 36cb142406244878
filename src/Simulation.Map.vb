' Draws the scrolling tile map and its overlays, and handles the mouse and keyboard input that
' moves the view, selects projects and toggles display modes. Draw_Map reads shared view state
' (mapx, mapy, scx, scy, mouseX, mouseY, minimap, reservesMap, debugMode) that pb_MouseMove,
' pb_Click and Simulation_KeyPress change, so input shows up on the next redraw. Drawing is
' layered in a fixed order: terrain, reserve shading, cursor, projects with names, weather, city
' names, then the minimap or the text readouts, and finally the surface is handed to pb. Map
' squares are 20 pixels, and view squares are 1-based and offset by mapx/mapy to index the world
' arrays.
Partial Public Class Simulation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Redraws the whole visible frame; later layers paint over earlier ones, so reordering the
    ''' blocks changes what stays visible.
    ''' </summary>
    Private Sub Draw_Map()
        If paused Then Exit Sub ' If project is paused, exit drawing
        Dim t As Integer 'Land type of a map square, used for loops and terrain drawing.
        Dim tx As Integer = 10 'Variables for user selection loop.
        Dim ty As Integer = 10 'Variables for user selection loop.
        Dim pn1 As New Pen(Color.DarkGreen, 1) 'Pens for map drawing.
        Dim pn2 As New Pen(Color.Khaki, 1)
        Dim pn3 As New Pen(Color.White, 1)
        Dim oc1 As New Pen(Color.DarkBlue, 1)
        Dim oc2 As New Pen(Color.LightGoldenrodYellow, 1)
        Dim rv1 As New Pen(Color.Orange, 1)
        Dim rv2 As New Pen(Color.Yellow, 1)
        Dim rv3 As New Pen(Color.HotPink, 1)
        Dim rvr As New Pen(Color.OrangeRed, 1)

        Dim normalfont As New Font("Arial", 9, FontStyle.Regular)
        Dim boldfont As New Font("Arial", 9, FontStyle.Bold)
        Dim fnt As New System.Drawing.SolidBrush(System.Drawing.Color.Chocolate)
        Dim O As Integer
        Dim c1 As Rectangle
        Dim c2 As Rectangle
        ' The tile set has one 20-pixel column per animation frame and one row per land type. For
        ' example, animateFrame 2 and land type 3 take the source square at (20,40), and view
        ' square (1,1) is drawn at pixel (0,0).
        For y = 1 To scy
            For x = 1 To scx
                ' View square (x,y) maps to world square (mapx+x, mapy+y), so land_Type must
                ' extend at least to mapx+scx and mapy+scy.
                t = land_Type(mapx + x, mapy + y)
                c2 = New Rectangle((animateFrame * 20) - 20, t * 20 - 20, 20, 20)
                c1 = New Rectangle(x * 20 - 20, y * 20 - 20, 20, 20)
                device.DrawImage(tset_World, c1, c2, GraphicsUnit.Pixel)
            Next x
        Next y
        ' Shades squares from the user firm's reserve map only when reservesMap is on. Value 1
        ' gives an orange fill and outline, 2 yellow, 3 hot pink and 4 an orange outline only. Any
        ' other value leaves the terrain as it is.
        For y = 1 To scy
            For x = 1 To scx
                If reservesMap Then
                    Select Case ai_ReservesMap(firm_User, mapx + x, mapy + y)
                        Case 1
                            device.FillRectangle(Brushes.Orange, New Rectangle(x * 20 - 20, y * 20 - 20, 20, 20))
                            device.DrawRectangle(Pens.Orange, x * 20 - 20, y * 20 - 20, 20, 20)
                        Case 2
                            device.FillRectangle(Brushes.Yellow, New Rectangle(x * 20 - 20, y * 20 - 20, 20, 20))
                        Case 3
                            device.FillRectangle(Brushes.HotPink, New Rectangle(x * 20 - 20, y * 20 - 20, 20, 20))
                        Case 4
                            device.DrawRectangle(Pens.Orange, x * 20 - 20, y * 20 - 20, 20, 20)
                    End Select

                End If
            Next x
        Next y
        ' Outlines the square under the mouse, in view coordinates, so it stays fixed on screen
        ' while the map scrolls.
        device.DrawRectangle(Pens.Salmon, (mouseX * 20) - 20, (mouseY * 20) - 20, 20, 20)

        c2 = New Rectangle((animateFrame * 20) - 20, 0, 20, 20)
        c1 = New Rectangle((tx * 20) - 20, (ty * 20) - 20, 20, 20)
        c2 = Nothing
        c1 = Nothing
        ' Scans every project slot and draws a project only if its world square lies inside the
        ' view: strictly past mapx/mapy and no further than mapx+scx/mapy+scy. Projects flagged in
        ' firm_Project_GFXOvlp are skipped.
        For u = 1 To 5000 'Project iteration loop - draws projects owned by firm.
            If firm_Project_Xlocation(u) > mapx And firm_Project_Xlocation(u) <= mapx + scx And firm_Project_GFXOvlp(u) = False Then
                If firm_Project_Ylocation(u) > mapy And firm_Project_Ylocation(u) <= mapy + scy And firm_Project_GFXOvlp(u) = False Then
                    ' O multiplies the source x. Inactive projects (O=0) always use the first
                    ' frame column, so only active ones animate.
                    Select Case firm_Project_Active(u)
                        Case False
                            O = 0
                        Case True
                            O = 1
                    End Select
                    ' Types 1–3 use the land-based tile sets and 4–6 the offshore ones. Types 2
                    ' and 5 switch to the Strike set when firm_Project_Strike is set. In every set
                    ' the row comes from the owner, so owner 1 uses row 0 and owner 3 uses row 40.
                    Select Case firm_Project_Type(u)
                        Case 1
                            tx = firm_Project_Xlocation(u) - mapx
                            ty = firm_Project_Ylocation(u) - mapy
                            c2 = New Rectangle(((animateFrame * 20) - 20) * O, (firm_Project_Owner(u) - 1) * 20, 20, 20)
                            c1 = New Rectangle((tx * 20) - 20, (ty * 20) - 20, 20, 20)
                            ' MakeTransparent turns pixels of transparent_Color in the bitmap
                            ' transparent before each draw, so the terrain shows through around
                            ' the sprite.
                            tset_LndBasedExp.MakeTransparent(transparent_Color)
                            device.DrawImage(tset_LndBasedExp, c1, c2, GraphicsUnit.Pixel)
                        Case 2
                            If firm_Project_Strike(u) = False Then
                                tx = firm_Project_Xlocation(u) - mapx
                                ty = firm_Project_Ylocation(u) - mapy
                                c2 = New Rectangle(((animateFrame * 20) - 20) * O, (firm_Project_Owner(u) - 1) * 20, 20, 20)
                                c1 = New Rectangle((tx * 20) - 20, (ty * 20) - 20, 20, 20)
                                tset_LndBasedDev.MakeTransparent(transparent_Color)
                                device.DrawImage(tset_LndBasedDev, c1, c2, GraphicsUnit.Pixel)
                            ElseIf firm_Project_Strike(u) = True Then
                                tx = firm_Project_Xlocation(u) - mapx
                                ty = firm_Project_Ylocation(u) - mapy
                                c2 = New Rectangle(((animateFrame * 20) - 20) * O, (firm_Project_Owner(u) - 1) * 20, 20, 20)
                                c1 = New Rectangle((tx * 20) - 20, (ty * 20) - 20, 20, 20)
                                tset_LndBasedStrike.MakeTransparent(transparent_Color)
                                device.DrawImage(tset_LndBasedStrike, c1, c2, GraphicsUnit.Pixel)
                            End If
                        Case 3
                            tx = firm_Project_Xlocation(u) - mapx
                            ty = firm_Project_Ylocation(u) - mapy
                            c2 = New Rectangle(((animateFrame * 20) - 20) * O, (firm_Project_Owner(u) - 1) * 20, 20, 20)
                            c1 = New Rectangle((tx * 20) - 20, (ty * 20) - 20, 20, 20)
                            tset_LndBasedPro.MakeTransparent(transparent_Color)
                            device.DrawImage(tset_LndBasedPro, c1, c2, GraphicsUnit.Pixel)
                        Case 4
                            tx = firm_Project_Xlocation(u) - mapx
                            ty = firm_Project_Ylocation(u) - mapy
                            c2 = New Rectangle(((animateFrame * 20) - 20) * O, (firm_Project_Owner(u) - 1) * 20, 20, 20)
                            c1 = New Rectangle((tx * 20) - 20, (ty * 20) - 20, 20, 20)
                            tset_OffShoreExp.MakeTransparent(transparent_Color)
                            device.DrawImage(tset_OffShoreExp, c1, c2, GraphicsUnit.Pixel)
                        Case 5
                            If firm_Project_Strike(u) = False Then
                                tx = firm_Project_Xlocation(u) - mapx
                                ty = firm_Project_Ylocation(u) - mapy
                                c2 = New Rectangle(((animateFrame * 20) - 20) * O, (firm_Project_Owner(u) - 1) * 20, 20, 20)
                                c1 = New Rectangle((tx * 20) - 20, (ty * 20) - 20, 20, 20)
                                tset_OffShoreDev.MakeTransparent(transparent_Color)
                                device.DrawImage(tset_OffShoreDev, c1, c2, GraphicsUnit.Pixel)
                            ElseIf firm_Project_Strike(u) = True Then
                                tx = firm_Project_Xlocation(u) - mapx
                                ty = firm_Project_Ylocation(u) - mapy
                                c2 = New Rectangle(((animateFrame * 20) - 20) * O, (firm_Project_Owner(u) - 1) * 20, 20, 20)
                                c1 = New Rectangle((tx * 20) - 20, (ty * 20) - 20, 20, 20)
                                tset_OffShoreStrike.MakeTransparent(transparent_Color)
                                device.DrawImage(tset_OffShoreStrike, c1, c2, GraphicsUnit.Pixel)
                            End If
                        Case 6
                            tx = firm_Project_Xlocation(u) - mapx
                            ty = firm_Project_Ylocation(u) - mapy
                            c2 = New Rectangle(((animateFrame * 20) - 20) * O, (firm_Project_Owner(u) - 1) * 20, 20, 20)
                            c1 = New Rectangle((tx * 20) - 20, (ty * 20) - 20, 20, 20)
                            tset_OffShorePro.MakeTransparent(transparent_Color)
                            device.DrawImage(tset_OffShorePro, c1, c2, GraphicsUnit.Pixel)
                    End Select
                    ' The label is placed at (tx*20, ty*20), which is the lower-right corner of
                    ' the project's square. Slots with type 0 or 7 get no label.
                    If firm_Project_Type(u) <> Nothing And firm_Project_Type(u) <> 7 Then device.DrawString(firm_Project_Name(u), normalfont, fnt, tx * 20, ty * 20)
                End If
            End If
        Next u
        ' A nonzero weather event picks a row in tset_Weather, using the same frame column as the
        ' terrain, and is drawn over both the terrain and the projects.
        For y = 1 To scy
            For x = 1 To scx
                If land_WeatherEvent(mapx + x, mapy + y) <> Nothing Then
                    c2 = New Rectangle((animateFrame * 20) - 20, (land_WeatherEvent(mapx + x, mapy + y) * 20) - 20, 20, 20)
                    c1 = New Rectangle(x * 20 - 20, y * 20 - 20, 20, 20)
                    tset_Weather.MakeTransparent(transparent_Color)
                    device.DrawImage(tset_Weather, c1, c2, GraphicsUnit.Pixel)
                End If
            Next x
        Next y
        ' Builds "level-progress " for each firm, with progress truncated by Int. For example,
        ' level 3 with progress 47.8 gives "3-47 ".
        Dim tstring As String = "" 'Tech level and tech advance progress for display when mouse over
        For f = 1 To no_Firms
            tstring = tstring & Convert.ToString(firm_Techlevel(f)) & "-" & Convert.ToString(Int(firm_TechProgress(f))) & " "
        Next
        ' The readout shows the world coordinates of the hovered square and its ocean depth.
        Dim dstr = "(" & Convert.ToString(mapx + mouseX) & "," & Convert.ToString(mapy + mouseY) & ")" & vbCrLf & Convert.ToString(land_OcnDepth(mapx + mouseX, mapy + mouseY)) & " Feet ocean depth"
        ' In debug mode, adds the hovered square's deposit data and every firm's tech string. The
        ' format "#,#.00#" gives thousands separators and two or three decimals.
        If debugMode = True Then dstr = dstr & vbCrLf & Convert.ToString(land_Deposit_type(mapx + mouseX, mapy + mouseY)) & " Deposit (1=Oil 2=Gas)" & vbCrLf & Convert.ToString(land_Deposit_lndDepth(mapx + mouseX, mapy + mouseY)) & " feet deep deposit depth" & vbCrLf & Convert.ToString(land_Deposit_feasibility(mapx + mouseX, mapy + mouseY)) & " feasibility number." & vbCrLf & "Res: " & String.Format("{0:#,#.00#}", land_Deposit_reserves(mapx + mouseX, mapy + mouseY)) & vbCrLf & "Tech" & tstring & vbCrLf
        If debugMode = True Then
            ' Appends one line of financial figures per firm, each shown with seven or eight
            ' decimals.
            For i = 1 To no_Firms
                dstr = dstr & "C: " & String.Format("{0:#,#.0000000#}", firm_Covariance(i)) & " V: " & String.Format("{0:#,#.0000000#}", firm_Variance(i)) & " B: " & String.Format("{0:#,#.0000000#}", firm_Beta(i)) & " WACC " & String.Format("{0:#,#.0000000#}", firm_WACC(i)) & " g: " & String.Format("{0:#,#.0000000#}", firm_g(i)) & vbCrLf
            Next
        End If
        Dim cityFont As New Font("Arial", 12, FontStyle.Regular)
        Dim ftn As New System.Drawing.SolidBrush(System.Drawing.Color.DarkGoldenrod)
        ' Scans a fixed 59 by 34 block of world squares from the scroll origin, whatever scx and
        ' scy are. Each square of land type 5 gets its city name at its lower-right corner, so
        ' land_Type must reach mapx+59 and mapy+34.
        For y = mapy + 1 To mapy + 34
            For x = mapx + 1 To mapx + 59
                If land_Type(x, y) = 5 Then
                    device.DrawString(land_CityName(x, y), cityFont, ftn, (x - mapx) * 20, (y - mapy) * 20)
                End If
            Next
        Next
        ' The minimap draws one pixel per world square from the world origin, over the top-left of
        ' the map, coloured by land types 1–5.
        If minimap Then
            For y = 1 To ly
                For x = 1 To lx
                    Select Case land_Type(x, y)
                        Case 1 : device.DrawLine(pn1, x, y, x + 1, y)
                        Case 2 : device.DrawLine(pn2, x, y, x + 1, y)
                        Case 3 : device.DrawLine(pn3, x, y, x + 1, y)
                        Case 4 : device.DrawLine(oc1, x, y, x + 1, y)
                        Case 5 : device.DrawLine(oc2, x, y, x + 1, y)
                    End Select
                Next x
            Next y
            ' Same reserve codes as the main map, at pixel scale. Codes 2 and 3 also get circles,
            ' about 4 and 8 pixels in radius, so single pixels can be seen. The legend is drawn
            ' just below the minimap at ly+5 onward.
            If reservesMap = True Then
                For y = 1 To ly
                    For x = 1 To lx
                        Select Case ai_ReservesMap(firm_User, x, y)
                            Case 1 : device.DrawRectangle(rv1, x, y, 1, 1)
                            Case 2 : device.DrawRectangle(rv2, x, y, 1, 1)
                                device.DrawEllipse(rv2, x - 4, y - 4, 9, 9)
                            Case 3 : device.DrawRectangle(rv3, x, y, 1, 1)
                                device.DrawEllipse(rv3, x - 8, y - 8, 17, 17)
                            Case 4
                        End Select
                    Next x
                Next y
                device.DrawString("Reserve Map On", normalfont, Brushes.Salmon, 1, ly + 5)
                device.DrawString("Survey indications of reserves", normalfont, Brushes.Purple, 1, ly + 25)
                device.DrawString("Already explored areas, no reserves", normalfont, Brushes.Orange, 1, ly + 35)
                device.DrawString("Non-acessible reserves", normalfont, Brushes.Yellow, 1, ly + 45)
                device.DrawString("Accessible reserves", normalfont, Brushes.HotPink, 1, ly + 55)
            End If
            ' Because one pixel is one square, mapx, mapy, scx and scy give the viewport outline
            ' directly in minimap pixels.
            device.DrawRectangle(Pens.Salmon, mapx, mapy, scx, scy)
        End If
        ' The hover readout uses the form's own Font and is drawn only when the minimap is off, so
        ' the two never overlap.
        If minimap = False Then device.DrawString(dstr, Font, Brushes.Salmon, 0, 0)
        ' The projected cash flow is this turn's new-project spending plus the user firm's recent
        ' change. For example, -500 + 200 = -300 is drawn in dark red, and 0 or more is drawn in
        ' black.
        dstr = String.Format("${0:#,#.00#}", userExpThisTurn + cashflows_ChangeRecent(firm_User)) & " in projected Q" & Convert.ToString(simulation_Quarter) & " cash flows"
        If userExpThisTurn + cashflows_ChangeRecent(firm_User) >= 0 Then
            device.DrawString(dstr, boldfont, Brushes.Black, 1, 685)
        Else
            device.DrawString(dstr, boldfont, Brushes.DarkRed, 1, 685)
        End If
        dstr = String.Format("${0:#,#.00#}", userExpThisTurn) & " in outflows from new projects"
        ' A numeric compared with Nothing tests against zero, so this line only appears once
        ' new-project spending is nonzero.
        If userExpThisTurn <> Nothing Then
            device.DrawString(dstr, boldfont, Brushes.DarkRed, 1, 672)
        End If
        ' Shows the finished frame by assigning the drawing surface to the picture box.
        pb.Image = surface
        ' Frees the pens, fonts and brush created for this frame, since Draw_Map creates them
        ' again on every call.
        pn1.Dispose() : pn2.Dispose() : pn3.Dispose() : oc1.Dispose() : oc2.Dispose()
        rv1.Dispose() : rv2.Dispose() : rv3.Dispose() : rvr.Dispose()
        normalfont.Dispose() : boldfont.Dispose() : fnt.Dispose()

    End Sub
    ''' <summary>
    ''' Returns a whole number from Low to High inclusive, because Rnd is in [0,1). For example, Low
    ''' 1 and High 6 give 6*Rnd in [0,6), Int gives 0–5, and adding Low gives 1–6.
    ''' </summary>
    Public Function Rand(Low As Long, High As Long) As Long
        Rand = Int((High - Low + 1) * Rnd()) + Low
    End Function
    ''' <summary>
    ''' Returns Nothing instead of throwing when the file can't be opened or read as an image, so
    ''' callers must check the result.
    ''' </summary>
    Public Function loadBitmap(ByVal filename As String)
        Try
            loadBitmap = New Bitmap(filename)
        Catch ex As Exception
            loadBitmap = Nothing
        End Try
    End Function
    Private Sub pb_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb.MouseMove
        ' Under Mono a closed message box or window leaves the map active but unfocused, so keys are lost.
        If ActiveForm Is Me AndAlso Not ContainsFocus Then Focus()
        ' The raw pixel position is kept because minimap clicks use pixels directly as world
        ' squares.
        mouse_ActualX = e.X
        mouse_ActualY = e.Y
        ' Converts pixels to 1-based squares. For example, e.X 45 gives Floor(2.25)+1 = 3. The
        ' clamp uses the world size lx/ly, not the view size.
        mouseX = Math.Floor(e.X / 20) + 1
        mouseY = Math.Floor(e.Y / 20) + 1
        If mouseX < 1 Then mouseX = 1
        If mouseX > lx Then mouseX = lx
        If mouseY < 1 Then mouseY = 1
        If mouseY > ly Then mouseY = ly
    End Sub
    Private Sub pb_Click(sender As Object, e As EventArgs) Handles pb.Click
        ' Mono raises Click for the right button too; that button opens only the map menu.
        If TypeOf e Is MouseEventArgs AndAlso CType(e, MouseEventArgs).Button = MouseButtons.Right Then Exit Sub
        ' p keeps the first ten matching project slots, 1-based, so p(0) is unused. n keeps
        ' counting past ten.
        Dim n As Integer = 0
        Dim p(10) As Integer
        clickSelect = False
        ' Finds every project of the user firm on the clicked world square.
        For i = 1 To 5000 'Project iteration loop - finds the user's projects at the clicked square.
            If firm_Project_Xlocation(i) = (mapx + mouseX) And firm_Project_Ylocation(i) = (mapy + mouseY) And firm_Project_Owner(i) = firm_User Then
                clickSelect = True
                n = n + 1
                If n <= 10 Then p(n) = i
            End If
        Next
        ' A single match opens directly. With several, the last active one among the first ten
        ' wins, and if none is active the first is used. For example, with p = {12, 40, 77} and
        ' only 40 active, clickProject becomes 40.
        If clickSelect = True And n = 1 Then
            clickProject = p(1)
            ManageProjectsForm.Show()
        ElseIf clickSelect = True And n > 1 Then
            clickProject = p(1)
            For i = 1 To Math.Min(n, 10)
                If firm_Project_Active(p(i)) = True Then clickProject = p(i)
            Next
            ManageProjectsForm.Show()
        End If
        ' A minimap click makes the clicked pixel the new top-left world square, clamped so the
        ' view stays inside the world. For example, with lx 200 and scx 50, a click at x=180 gives
        ' mapx 150. Clicks at pixel 0 or beyond the world are ignored.
        If minimap = True And mouse_ActualX < lx - scx And mouse_ActualY < ly - scy And mouse_ActualX > 0 And mouse_ActualY > 0 Then
            mapx = mouse_ActualX
            mapy = mouse_ActualY
        ElseIf minimap = True And mouse_ActualX < lx And mouse_ActualY < ly - scy And mouse_ActualX > 0 And mouse_ActualY > 0 Then
            mapx = lx - scx
            mapy = mouse_ActualY
        ElseIf minimap = True And mouse_ActualX < lx - scx And mouse_ActualY < ly And mouse_ActualX > 0 And mouse_ActualY > 0 Then
            mapy = ly - scy
            mapx = mouse_ActualX
        ElseIf minimap = True And mouse_ActualX < lx And mouse_ActualY < ly And mouse_ActualX > 0 And mouse_ActualY > 0 Then
            mapx = lx - scx
            mapy = ly - scy
        End If
        ' Clicks in the first or last view column or row scroll by 10 squares, clamped to 0
        ' through lx-scx or ly-scy. This runs after project selection, so an edge click can both
        ' open a project and scroll.
        Select Case mouseX
            Case 1
                mapx = mapx - 10
                If mapx < 0 Then mapx = 0
            Case scx
                mapx = mapx + 10
                If mapx > lx - scx Then mapx = lx - scx
        End Select

        Select Case mouseY
            Case 1
                mapy = mapy - 10
                If mapy < 0 Then mapy = 0
            Case scy
                mapy = mapy + 10
                If mapy > ly - scy Then mapy = ly - scy
        End Select
    End Sub
    ''' <summary>
    ''' Closing the form ends the simulation through exit_Simulation.
    ''' </summary>
    Private Sub Simulation_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call exit_Simulation()
    End Sub
    ''' <summary>
    ''' Key commands are checked in order and only the first match applies. Z ends the turn.
    ''' </summary>
    Private Sub Simulation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = "z" Or e.KeyChar = "Z" Then
            Call simulation_End_Turn()
        ElseIf (e.KeyChar = "O" Or e.KeyChar = "o") And debugO = False Then
            debugO = True
        ElseIf (e.KeyChar = "S" Or e.KeyChar = "s") And debugO = True And debugs = False Then
            debugs = True
        ElseIf (e.KeyChar = "U" Or e.KeyChar = "u") And debugO = True And debugs = True Then
            debugu = True
        ElseIf e.KeyChar = "1" And debugMode = True Then
            firm_User = 1
        ElseIf e.KeyChar = "2" And debugMode = True Then
            firm_User = 2
        ElseIf e.KeyChar = "3" And debugMode = True Then
            firm_User = 3
        ElseIf e.KeyChar = "4" And debugMode = True Then
            firm_User = 4
        ElseIf e.KeyChar = "5" And debugMode = True Then
            firm_User = 5
        ElseIf (e.KeyChar = "i" Or e.KeyChar = "I") And debugMode = True Then
            Select Case audit
                Case False : audit = True
                Case True : audit = False
            End Select
        ElseIf e.KeyChar = "a" Or e.KeyChar = "A" Then
            Select Case autorun
                Case False : autorunUserfirm = firm_User
                    firm_User = Nothing
                    autorun = True
                Case True : firm_User = autorunUserfirm
                    autorun = False
            End Select
        ElseIf e.KeyChar = "r" Or e.KeyChar = "R" Then
            Select Case reservesMap
                Case False : reservesMap = True
                Case True : reservesMap = False
            End Select
        Else
            debugO = False : debugs = False : debugu = False
            Select Case minimap
                Case False : minimap = True
                Case True : minimap = False
            End Select
        End If
        ' Once all three flags are set, debug mode flips, DebugForm is shown or disposed, and the
        ' flags are cleared, so the sequence must be typed again to flip it back.
        If debugO = True And debugs = True And debugu = True Then
            Select Case debugMode
                Case False
                    MsgBox("Debug mode enabled.")
                    DebugForm.Show()
                    debugMode = True
                    debugO = False : debugs = False : debugu = False
                Case True
                    MsgBox("Debug mode disabled.")
                    DebugForm.Dispose()
                    debugMode = False
                    debugO = False : debugs = False : debugu = False
            End Select
        End If
    End Sub
End Class
