' Sets up the game window and firms, builds a random world map, and runs the per-tick screen
' logic. Initiate_Simulation creates the user firm from the chosen paint scheme and every other
' firm as AI, loads the tile bitmaps, and sizes the off-screen surface to the fixed window.
' Generate_Land fills the shared grids in a fixed order: land type, ocean depth, climate bands,
' oil and gas deposits, cities, and each firm's reserves map. Each later step reads codes the
' earlier ones wrote, with 4 marking water and 3 the polar rows, so the steps must not be
' reordered. AnimateTimer_Tick then refreshes the title, pans the map and can end turns on its
' own.
Imports System.Math
Imports System.Drawing.Drawing2D 'Required for DrawCurve
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Simulation
    Inherits System.Windows.Forms.Form

    'simulation Statistics

    'global land sizes


    'Landmass facts

    ' global land deposit facts

    'global firms data

    'global chart data

    'map controls

    Private Sub Initiate_Simulation()
        Text = "Wildcatter Simulation"
        MaximizeBox = False
        'window size is 1216 after border. without the border it is 1200.
        Width = 1216
        Height = 739

        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        'make this window active.
        Focus()

        'create a white company as the commandig concern.
        Select Case NewSimulation.UserPaintScheme.Text
            ' Each paint scheme maps to a firm index from 1 to 5, and any unrecognised text falls
            ' back to 1, the same as White.
            Case Is = "White"
                initialize_User_Firm(1)
            Case Is = "Grey"
                initialize_User_Firm(2)
            Case Is = "Brown"
                initialize_User_Firm(3)
            Case Is = "Green"
                initialize_User_Firm(4)
            Case Is = "Lilac"
                initialize_User_Firm(5)
            Case Else
                initialize_User_Firm(1)
        End Select


        ' Every firm index up to no_Firms except the one in firm_User becomes an AI firm, so each
        ' index is initialised exactly once.
        For loopind = 1 To no_Firms
            If loopind = firm_User Then
            Else
                initialize_AI_Firm(loopind)
            End If
        Next

        'Create all the bitmap backgrounds

        tset_LndBasedExp = loadBitmap("lndbasedexp.png")
        tset_LndBasedDev = loadBitmap("lndbasedrig.png")
        tset_LndBasedPro = loadBitmap("lndbasedpro.png")


        tset_OffShoreExp = loadBitmap("offshoreexp.png")
        tset_OffShoreDev = loadBitmap("offshorerig.png")
        tset_OffShorePro = loadBitmap("offshorepro.png")

        tset_LndBasedStrike = loadBitmap("lndbasedstrike.png")
        tset_OffShoreStrike = loadBitmap("offshoreStrike.png")

        tset_Weather = loadBitmap("weather.png")

        tset_World = loadBitmap("world.png")

        ' The top-left pixel of the land exploration tileset is taken as the colour to treat as
        ' transparent for all tilesets.
        transparent_Color = tset_LndBasedExp.GetPixel(0, 0)
        ' The surface bitmap is sized to the window just set above, and device draws into it. The
        ' fixed border and disabled maximise box stop the window from resizing, which keeps the
        ' bitmap matching the window.
        surface = New Bitmap(Width, Height)
        device = Graphics.FromImage(surface)

        ' The picture box is placed at the form's origin with the window's size, so it covers the
        ' whole client area.
        pb.Parent = Me
        pb.Location = New Point(0, 0)          'place the package anywhere on the screen.
        pb.Size = New Size(Width, Height) 'size the pb
        pb.Show()
    End Sub

    Private Sub Generate_Land()
        Dim imageSize As Integer
        Dim randomnumber As Integer
        Dim randomnumbery As Integer
        Dim initialflowlength As Integer

        Dim datamin As String
        Dim testvar As String

        Dim tex As Integer
        Dim tey As Integer

        Dim lndbased_oilPlay As Long
        Dim lndbased_oilReserves As Long
        Dim lndbased_gasPlay As Long
        Dim lndbased_gasReserves As Long

        ' Lets the form handle pending messages before the long grid sweeps begin.
        Application.DoEvents()

        'define initial flow, then make it explore in the common framework.
        Dim initcount As Integer
        initialflowlength = probability_Origins
        For initcount = 1 To initialflowlength Step 1

            Randomize() 'Set value for random generation - kinda useless actually.
            ' Each origin cell gets type 1 (land). Two draws can hit the same cell, so fewer than
            ' probability_Origins distinct land seeds may result.
            tex = Rand(1, lx)
            tey = Rand(1, ly)
            land_Type(tex, tey) = 1 'define a land
        Next

        'looking for land sectors and skipping them

        Dim countx As Integer
        Dim county As Integer
        Dim countErode As Integer
        Dim initialcounter As Integer
        Dim randernd As Integer

        'transfer land to adjacent spaces at random.
        For countErode = 1 To probability_Erosion
            ' Runs probability_Erosion sweeps. In each sweep every land cell tries to spread to
            ' each of its four neighbours, each try passing when Rand(1, 100) is at most
            ' probability_RevErosion * 100. For example, 0.25 gives 25 passing draws out of 100.
            ' The grid is changed in place, so land added to the right or below can spread again
            ' later in the same sweep.
            For county = 1 To (ly - 1)
                For countx = 1 To (lx - 1)
                    If land_Type(countx, county) = 1 Then
                        randernd = Rand(1, 100)
                        If randernd <= (probability_RevErosion * 100) And county > 1 Then land_Type(countx, county - 1) = 1
                        randernd = Rand(1, 100)
                        If randernd <= (probability_RevErosion * 100) And county < ly Then land_Type(countx, county + 1) = 1
                        randernd = Rand(1, 100)
                        If randernd <= (probability_RevErosion * 100) And countx > 1 Then land_Type(countx - 1, county) = 1
                        randernd = Rand(1, 100)
                        If randernd <= (probability_RevErosion * 100) And countx < lx Then land_Type(countx + 1, county) = 1
                    End If
                Next

            Next
        Next

        'marks all adjacent squares to the original start with depth of 1000 feet.
        For initialcounter = 1 To 1
            ' The sweep stops one short of the last column and row so that the +1 neighbour
            ' indexes stay in range. The last column and row are handled by the two loops that
            ' follow.
            For county = 1 To (ly - 1)
                For countx = 1 To (lx - 1)
                    ' Any unassigned cell (0) next to land becomes water (4) at 1000 feet, forming
                    ' the coastline ring.
                    If land_Type(countx, county) = 1 Then
                        If land_Type(countx, county - 1) = 0 Then
                            land_Type(countx, county - 1) = 4
                            land_OcnDepth(countx, county - 1) = initialcounter * 1000
                        End If
                        If land_Type(countx, county + 1) = 0 Then
                            land_Type(countx, county + 1) = 4
                            land_OcnDepth(countx, county + 1) = initialcounter * 1000
                        End If
                        If land_Type(countx - 1, county) = 0 Then
                            land_Type(countx - 1, county) = 4
                            land_OcnDepth(countx - 1, county) = initialcounter * 1000
                        End If
                        If land_Type(countx + 1, county) = 0 Then
                            land_Type(countx + 1, county) = 4
                            land_OcnDepth(countx + 1, county) = initialcounter * 1000
                        End If
                    End If
                Next
            Next
            ' The last column lx can only look left, down and up. The matching loop below does the
            ' same for the last row ly.
            For county = 1 To (ly - 1)
                If land_Type(lx, county) = 1 Then
                    If land_Type(lx - 1, county) = 0 Then
                        land_Type(lx - 1, county) = 4
                        land_OcnDepth(lx - 1, county) = initialcounter * 1000
                    End If
                    If land_Type(lx, county + 1) = 0 Then
                        land_Type(lx, county + 1) = 4
                        land_OcnDepth(lx, county + 1) = initialcounter * 1000
                    End If
                    If land_Type(lx, county - 1) = 0 Then
                        land_Type(lx, county - 1) = 4
                        land_OcnDepth(lx, county - 1) = initialcounter * 1000
                    End If
                End If
            Next
            For countx = 1 To (lx - 1)
                If land_Type(countx, ly) = 1 Then
                    If land_Type(countx - 1, ly) = 0 Then
                        land_Type(countx - 1, ly) = 4
                        land_OcnDepth(countx - 1, ly) = initialcounter * 1000
                    End If
                    If land_Type(countx + 1, ly) = 0 Then
                        land_Type(countx + 1, ly) = 4
                        land_OcnDepth(countx + 1, ly) = initialcounter * 1000
                    End If
                    If land_Type(countx, ly - 1) = 0 Then
                        land_Type(countx, ly - 1) = 4
                        land_OcnDepth(countx, ly - 1) = initialcounter * 1000
                    End If
                End If
            Next
        Next

        'find all ocean ajacent sectors and give them an increasing depth

        For initialcounter = 1 To 36
            For county = 1 To (ly - 1)
                For countx = 1 To (lx - 1)
                    If land_Type(countx, county) = 4 Then
                        If land_Type(countx, county - 1) = 0 Then
                            ' New cells are first marked 6, not 4, so a row-major sweep cannot
                            ' expand from them again in the same pass. Without this, water would
                            ' cascade right and down across a whole row in a single pass.
                            land_Type(countx, county - 1) = 6
                            land_OcnDepth(countx, county - 1) = initialcounter * 1000

                        End If
                        If land_Type(countx, county + 1) = 0 Then
                            land_Type(countx, county + 1) = 6
                            land_OcnDepth(countx, county + 1) = initialcounter * 1000
                        End If
                        If land_Type(countx - 1, county) = 0 Then
                            land_Type(countx - 1, county) = 6
                            land_OcnDepth(countx - 1, county) = initialcounter * 1000
                        End If
                        If land_Type(countx + 1, county) = 0 Then
                            land_Type(countx + 1, county) = 6
                            land_OcnDepth(countx + 1, county) = initialcounter * 1000
                        End If
                    End If
                Next
            Next
            For county = 1 To (ly - 1)
                If land_Type(lx, county) = 4 Then
                    If land_Type(lx - 1, county) = 0 Then
                        land_Type(lx - 1, county) = 6
                        land_OcnDepth(lx - 1, county) = initialcounter * 1000
                    End If
                    If land_Type(lx, county + 1) = 0 Then
                        land_Type(lx, county + 1) = 6
                        land_OcnDepth(lx, county + 1) = initialcounter * 1000
                    End If
                    If land_Type(lx, county - 1) = 0 Then
                        land_Type(lx, county - 1) = 6
                        land_OcnDepth(lx, county - 1) = initialcounter * 1000
                    End If
                End If
            Next
            For countx = 1 To (lx - 1)
                If land_Type(countx, ly) = 4 Then
                    If land_Type(countx - 1, ly) = 0 Then
                        land_Type(countx - 1, ly) = 6
                        land_OcnDepth(countx - 1, ly) = initialcounter * 1000
                    End If
                    If land_Type(countx + 1, ly) = 0 Then
                        land_Type(countx + 1, ly) = 6
                        land_OcnDepth(countx + 1, ly) = initialcounter * 1000
                    End If
                    If land_Type(countx, ly - 1) = 0 Then
                        land_Type(countx, ly - 1) = 6
                        land_OcnDepth(countx, ly - 1) = initialcounter * 1000
                    End If
                End If
            Next
            ' Once the pass is complete, the temporary 6 marks become water so the next pass grows
            ' from them.
            For county = 1 To ly
                For countx = 1 To lx
                    If land_Type(countx, county) = 6 Then
                        land_Type(countx, county) = 4
                    End If
                Next
            Next

            ' Found totally unknown land, and assigned it a deep water color, where is is surrounded by land. Now expand in all four directions.
        Next

        ' Cells still unassigned after 36 rings are too far from any coast and become water at the
        ' 36000 maximum depth.
        For county = 1 To ly
            For countx = 1 To lx
                If land_Type(countx, county) = 0 Then
                    land_Type(countx, county) = 4
                    land_OcnDepth(countx, county) = 36000
                End If
            Next
        Next

        'add ice cap land types.
        For county = 1 To ly
            For countx = 1 To lx
                ' Only plain land (1) is reclassified. The polar rows are tested first, so they
                ' win over the tropic band and become 3. Land between the tropic rows becomes 2,
                ' and land anywhere else stays 1.
                If land_Type(countx, county) = 1 And county <= northPolarCircle Then
                    land_Type(countx, county) = 3
                ElseIf land_Type(countx, county) = 1 And county >= southPolarCircle Then
                    land_Type(countx, county) = 3
                ElseIf land_Type(countx, county) = 1 And county >= northTropicCircle And county <= southTropicCircle Then
                    land_Type(countx, county) = 2
                End If
            Next
        Next

        'add all deposit types, (if else)
        For county = 1 To ly
            For countx = 1 To lx
                ' Each cell becomes a deposit when Rand(1, 100) is at most probability_Deposit *
                ' 100. Type is 1 or 2, which the tally below counts as oil and gas.
                imageSize = Rand(1, 100)
                If imageSize <= probability_Deposit * 100 Then
                    If Not land_Type(countx, county) = 4 Then
                        land_Deposit_type(countx, county) = Rand(1, 2)
                        ' The depth formula for non-water cells adds extra depth only on some
                        ' draws. The 5000 term counts only when both 0/1 draws are 1, and the
                        ' 10000 term only when all three are. For example, 2500 + 400 + 1*1*3000 +
                        ' 0 gives 5900 feet.
                        land_Deposit_lndDepth(countx, county) = Rand(200, 4000) + Rand(0, 999) + Rand(0, 1) * Rand(0, 1) * Rand(0, 5000) + Rand(0, 1) * Rand(0, 1) * Rand(0, 1) * Rand(0, 10000)
                        land_Deposit_feasibility(countx, county) = Rand(0, 2)
                        land_Deposit_sulfur(countx, county) = 1
                        ' Reserves come in whole millions, so a draw of 120 gives 120,000,000.
                        ' Decay is an integer from 15 to 40 divided by 100, giving 0.15 to 0.40.
                        land_Deposit_reserves(countx, county) = Rand(5, 8000) * 1000000
                        land_Deposit_plateau(countx, county) = Rand(4, 20)
                        land_Deposit_rate(countx, county) = Rand(500, 40000)
                        land_Deposit_decay(countx, county) = Rand(15, 40) / 100
                    Else
                        land_Deposit_type(countx, county) = Rand(1, 2)
                        ' Deposits on water cells use a shallower formula: at most about 3000 +
                        ' 999 + 3000.
                        land_Deposit_lndDepth(countx, county) = Rand(200, 3000) + Rand(0, 999) + Rand(0, 1) * Rand(0, 3000)
                        land_Deposit_feasibility(countx, county) = Rand(0, 2)
                        land_Deposit_sulfur(countx, county) = 1
                        land_Deposit_reserves(countx, county) = Rand(5, 8000) * 1000000
                        land_Deposit_plateau(countx, county) = Rand(4, 20)
                        land_Deposit_rate(countx, county) = Rand(500, 40000)
                        land_Deposit_decay(countx, county) = Rand(15, 40) / 100
                    End If
                End If
            Next
        Next

        'add lots of fields to the region - this develops variable lengths of fields. Ideal is a gaussean distribution.
        'added two fields to every fild I find.
        For initialcounter = 1 To 2
            ' Two passes clone fields near existing ones. Each deposit cell picks one offset from
            ' -2 to 2 on each axis. For example, (10,5) with (+2,-1) targets (12,4). Fields made
            ' during a sweep can seed again later in that same sweep.
            For county = 1 To ly
                For countx = 1 To lx
                    If Not land_Deposit_type(countx, county) = 0 Then
                        'find a random place to put a nearby field
                        randomnumber = Rand(-2, 2)
                        randomnumbery = Rand(-2, 2)
                        ' The target must lie strictly inside the grid borders and hold no deposit
                        ' yet, so existing fields are never overwritten. Draws that fail this
                        ' check are simply skipped.
                        If countx + randomnumber > 1 And county + randomnumbery > 1 And countx + randomnumber < lx And county + randomnumbery < ly Then
                            If land_Deposit_type(countx + randomnumber, county + randomnumbery) = 0 Then
                                ' The design of the deposit is based on the land's current feel. 
                                'if it's deep water, you get better plays.
                                If Not land_Type(countx + randomnumber, county + randomnumbery) = 4 Then
                                    land_Deposit_type(countx + randomnumber, county + randomnumbery) = Rand(1, 2)
                                    land_Deposit_lndDepth(countx + randomnumber, county + randomnumbery) = Rand(200, 4000) + Rand(0, 999) + Rand(0, 1) * Rand(0, 1) * Rand(0, 5000) + Rand(0, 1) * Rand(0, 1) * Rand(0, 1) * Rand(0, 10000)
                                    land_Deposit_feasibility(countx + randomnumber, county + randomnumbery) = Rand(0, 2)
                                    land_Deposit_sulfur(countx + randomnumber, county + randomnumbery) = 1
                                    land_Deposit_reserves(countx + randomnumber, county + randomnumbery) = Rand(5, 8000) * 1000000
                                    land_Deposit_plateau(countx + randomnumber, county + randomnumbery) = Rand(4, 20)
                                    land_Deposit_rate(countx + randomnumber, county + randomnumbery) = Rand(500, 40000)
                                    land_Deposit_decay(countx + randomnumber, county + randomnumbery) = Rand(15, 40) / 100
                                Else
                                    land_Deposit_type(countx + randomnumber, county + randomnumbery) = Rand(1, 2)
                                    land_Deposit_lndDepth(countx + randomnumber, county + randomnumbery) = Rand(200, 3000) + Rand(0, 999) + Rand(0, 1) * Rand(0, 3000)
                                    land_Deposit_feasibility(countx + randomnumber, county + randomnumbery) = Rand(0, 2)
                                    land_Deposit_sulfur(countx + randomnumber, county + randomnumbery) = 1
                                    land_Deposit_reserves(countx + randomnumber, county + randomnumbery) = Rand(5, 8000) * 1000000
                                    land_Deposit_plateau(countx + randomnumber, county + randomnumbery) = Rand(4, 20)
                                    land_Deposit_rate(countx + randomnumber, county + randomnumbery) = Rand(500, 40000)
                                    land_Deposit_decay(countx + randomnumber, county + randomnumbery) = Rand(15, 40) / 100
                                End If

                            End If
                        End If
                    End If
                Next
            Next
        Next

        'makes a tally of all known fields
        For county = 1 To ly
            For countx = 1 To lx
                If land_Deposit_type(countx, county) = 1 Then
                    lndbased_oilPlay = lndbased_oilPlay + 1
                    lndbased_oilReserves = lndbased_oilReserves + land_Deposit_reserves(countx, county)
                ElseIf land_Deposit_type(countx, county) = 2 Then
                    lndbased_gasPlay = lndbased_gasPlay + 1
                    lndbased_gasReserves = lndbased_gasReserves + land_Deposit_reserves(countx, county)
                End If
            Next
        Next

        'start the cities
        initialcounter = 0
        datamin = ""
        ' Draws random cells until probability_City of them are accepted. Only water (4) and polar
        ' (3) cells are rejected, so a cell already holding a city can be drawn again. It is then
        ' renamed and counted a second time. The loop only ends if enough acceptable cells exist.
        Do Until initialcounter >= probability_City
            tex = Rand(1, lx)
            tey = Rand(1, ly)

            If land_Type(tex, tey) <> 4 And land_Type(tex, tey) <> 3 Then
                land_Type(tex, tey) = 5 'Make a City
                land_CityName(tex, tey) = nameCity() 'Name the City
                initialcounter = initialcounter + 1
                datamin = datamin & land_CityName(tex, tey) & vbCrLf
            End If
        Loop

        testvar = lndbased_oilPlay & " oil plays, " & lndbased_oilReserves & " million barrels. " & lndbased_gasPlay & " gas plays, " & lndbased_gasReserves & " cbf."

        'mark every deposit on each firm's reserves map
        For county = 1 To ly
            For countx = 1 To lx
                ' Every deposit cell is marked 4 on each firm's reserves map.
                If land_Deposit_type(countx, county) <> 0 Then
                    For i = 1 To no_Firms
                        ai_ReservesMap(i, countx, county) = 4
                    Next
                End If
            Next
        Next
        ' Two passes widen the marked areas by one cell in a random direction. Max and Min clamp
        ' the step to the grid edge. The direction is chosen by reading firm 1's map and applied
        ' to every firm, so all the maps stay identical. The map is changed in place, so a newly
        ' marked cell later in the sweep can expand again.
        For vidx = 1 To 2
            For county = 1 To ly
                For countx = 1 To lx
                    If ai_ReservesMap(1, countx, county) = 4 Then
                        'random number between 1 and 4 determines which direction will try to expand
                        randernd = Rand(1, 4)
                        For firmcounter = 1 To no_Firms
                            Select Case randernd
                                Case 1
                                    ai_ReservesMap(firmcounter, Math.Max(1, countx - 1), county) = 4 'expand left
                                Case 2
                                    ai_ReservesMap(firmcounter, Math.Min(lx, countx + 1), county) = 4 'expand right
                                Case 3
                                    ai_ReservesMap(firmcounter, countx, Math.Max(1, county - 1)) = 4 'expand up
                                Case 4
                                    ai_ReservesMap(firmcounter, countx, Math.Min(ly, county + 1)) = 4 'expand down
                            End Select
                        Next
                    End If
                Next
            Next
        Next
    End Sub

    Private Sub AnimateTimer_Tick(sender As System.Object, e As System.EventArgs) Handles AnimateTimer.Tick

        ' The cash format inserts thousands separators, so 1250000 shows as $1,250,000. With
        ' "#,#", zero cash prints as just "$".
        TitleBar = "Wildcatter - " & firm_Name(firm_User) & " " & firm_Ticker(firm_User) & " Q" & simulation_Quarter & " Year " & simulation_Year & " Cash: " & String.Format("${0:#,#}", firm_Cash(firm_User))
        Text = TitleBar

        ' The cursor sitting on the first or last column (scx) pans the view one cell per tick,
        ' but only while no dialog is open. The offset is clamped to the range 0 to lx - scx so
        ' the view never runs off the map.
        Select Case mouseX
            Case Is = 1 ' click the left of the screen gently pans
                If formsVisible() = False Then mapx = mapx - 1
                If mapx < 0 Then mapx = 0
            Case Is = scx 'click the right of the screen gently pans
                If formsVisible() = False Then mapx = mapx + 1
                If mapx > (lx - scx) Then mapx = (lx - scx)
        End Select

        ' Vertical panning follows the same rules, using row 1, row scy and the limit ly - scy.
        Select Case mouseY
            Case Is = 1 ' click the top of the screen gently pans
                If formsVisible() = False Then mapy = mapy - 1
                If mapy < 0 Then mapy = 0
            Case Is = scy 'click the bottom of the screen gently pans
                If formsVisible() = False Then mapy = mapy + 1
                If mapy > (ly - scy) Then mapy = (ly - scy)
        End Select

        ' Cycles the animation frame through 1 to 5, wrapping 5 back to 1.
        Select Case animateFrame
            Case Is = 5
                animateFrame = 1
            Case Else
                animateFrame = animateFrame + 1
        End Select

        ' With autorun on, every tick ends a turn, so the timer interval sets the turn speed. The
        ' timer ticks on while a turn shows a message box, and new_Turn keeps that turn from being
        ' ended again inside itself.
        If autorun And Not new_Turn Then
            ' end_TurnSequence is set before the turn is ended, for simulation_End_Turn to read.
            end_TurnSequence = True
            new_Turn = True
            simulation_End_Turn()
            new_Turn = False
        End If

    End Sub

    ''' <summary>
    ''' Returns True if any of the five project or research dialogs is shown. The timer uses this to
    ''' stop edge panning while the user works in a dialog.
    ''' </summary>
    Function formsVisible()
        If ManageProjectsForm.Visible = True Then Return True
        If NewExplorationForm.Visible = True Then Return True
        If NewDevelopmentForm.Visible = True Then Return True
        If NewProductionForm.Visible = True Then Return True
        If NewResearchForm.Visible = True Then Return True

        Return False
    End Function


End Class
