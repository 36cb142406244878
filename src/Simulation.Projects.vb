' Handles the project side of the simulation form: placing new exploration projects on the map,
' resetting and copying project slots, aging assets and logging project messages. Projects live in
' parallel firm_Project_* arrays indexed by slot number from 1 to 5000, and every routine here
' reads or writes those shared arrays directly. A click on the exploration menu checks the
' selected tile against existing claims and the user firm's technology level. It then reserves a
' slot through newProjectSlot, stamps its location and opens NewExplorationForm, or clears the
' slot again with projectReinitialize for city tiles. feasibleReserveCheck applies the technology
' rules as a Boolean test, while ageProjects and generateMsg update each slot's asset life and
' message log.
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Simulation
    Inherits System.Windows.Forms.Form

    'variables used for running exploration project T1 code

    'Time markers for the game

    'Game World Variables


    'Firm Technology Variables

    'Project Variables
    '1=assets consigned
    '2=assets moved - operations initializing
    '3=ongoing operations

    Private Sub ExlporationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExlporationToolStripMenuItem.Click 'set up a new exploration project

        'Warning if another project is currently in set up.
        If checkOpenWindows() = True Then
            ' Setup is refused while checkOpenWindows reports another simulation window open; no
            ' project array has been touched yet at this point.
            MsgBox("Close any other simulation windows before beginning a new project.")
            Exit Sub
        End If

        'Check if map location selected contains a claim other than a target.  
        Dim hasClaims As Boolean
        ' The tile is blocked by any slot at the same absolute map position (mapx+mouseX,
        ' mapy+mouseY) whose type is not 7. Slots of type 7 at that spot do not block it, so a new
        ' project can share a tile with them.
        hasClaims = False
        For i As Integer = 1 To 5000
            If firm_Project_Xlocation(i) = mapx + mouseX And firm_Project_Ylocation(i) = mapy + mouseY Then
                If Not firm_Project_Type(i) = 7 Then
                    hasClaims = True
                End If
            End If
        Next

        If hasClaims = True Then
            MsgBox("Another firm already has claims in this area.  Select a different location.")
            Exit Sub
        End If

        Dim ocean_cove_ecount As Integer

        ' Every level from 0 to 5 refuses rows at or beyond northPolarCircle or southPolarCircle.
        ' Level 0 also refuses any ocean tile (land type 4). Levels 1 to 5 allow ocean depths up
        ' to 1000, 1000, 3000, 7000 and 10000. A level outside 0 to 5 matches no Case and skips
        ' every check.
        Select Case firm_Techlevel(firm_User) 'Technological level checks for exploration drilling.
            Case 0 'Land based operations only, no pipelines or off-shore operations.
                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then
                    MsgBox("You do not have the necessary technology for off-shore operations. Start research projects to advance your firms technology.")
                    Exit Sub
                End If
                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Exit Sub
                End If
            Case 1 ' Off-shore operations on pipeline networks.  Depth limitation on ocean tiles.
                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Exit Sub
                End If

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then
                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 1000 Then
                        MsgBox("You do not have the necessary technology for operations at this water depth. Start research projects to advance your firms technology.")
                        Exit Sub
                    End If

                    'Checks if ocean based drilling process is in a semi-enclosed cove region.
                    For y As Integer = mapy + mouseY - 1 To mapy + mouseY + 1
                        For x As Integer = mapx + mouseX - 1 To mapx + mouseX + 1
                            If Not land_Type(x, y) = 4 Then
                                ocean_cove_ecount = ocean_cove_ecount + 1
                            End If
                        Next
                    Next

                    ' ocean_cove_ecount is a local starting at 0 and counts non-ocean tiles in the
                    ' 3x3 block around the chosen tile. The centre is ocean here, so at most 8 can
                    ' count, and 7 or 8 means at most one neighbour is water. Example: 6 land
                    ' neighbours and 2 water neighbours give 6, which is refused.
                    If ocean_cove_ecount < 7 Then
                        MsgBox("You do not have the necessary technology for operations in open seas, select a cove or bay.  Research projects will unlock open water operations.")
                        Exit Sub
                    End If
                End If
            Case 2 ' Extended reach beyond the continental shelf.
                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Exit Sub
                End If

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then
                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 1000 Then
                        MsgBox("You do not have the necessary technology for operations in water of depth greater than 1000 feet. Start research projects to advance your firms technology.")
                        Exit Sub
                    End If
                End If
            Case 3
                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Exit Sub
                End If

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then
                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 3000 Then
                        MsgBox("You do not have the necessary technology for operations in water of depth greater than 3000 feet. Start research projects to advance your firms technology.")
                        Exit Sub
                    End If
                End If
            Case 4
                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Exit Sub
                End If

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then
                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 7000 Then
                        MsgBox("You do not have the necessary technology for operations in water of depth greater than 7000 feet. Start research projects to advance your firms technology.")
                        Exit Sub
                    End If
                End If
            Case 5
                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Exit Sub
                End If

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then
                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 10000 Then
                        MsgBox("You do not have the necessary technology for operations in water of depth greater than 10,000 feet. Start research projects to advance your firms technology.")
                        Exit Sub
                    End If
                End If
        End Select

        ' The slot is reserved and its location written before the land type is looked at, which
        ' is why the city branch below has to undo the reservation.
        new_Project = newProjectSlot()
        firm_Project_Xlocation(new_Project) = mapx + mouseX
        firm_Project_Ylocation(new_Project) = mapy + mouseY

        ' Ocean tiles and every other non-city tile open the same exploration form; only land type
        ' 5 is turned away.
        If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then
            NewExplorationForm.Show()
        ElseIf land_Type(mapx + mouseX, mapy + mouseY) = 5 Then
            MsgBox("You cannot start exploration projects in cities!")
            ' Clears the slot just reserved so it no longer holds the city tile's coordinates.
            projectReinitialize(new_Project)
        Else
            NewExplorationForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Writes hard-coded values into slots 10, 500 and 700, announcing this with a message box
    ''' first. The slots are not reset beforehand, so fields not set here keep their earlier values.
    ''' Slot 700 is left inactive and gets no location.
    ''' </summary>
    Public Sub projectFakeValues()
        MsgBox("Fake values are in for projects")

        Dim tmpPjct As Integer 'Variable to store the target project slot to be populated with generated values.

        tmpPjct = 10
        firm_Project_Name(tmpPjct) = "BingerBonger"
        firm_Project_Active(tmpPjct) = True
        firm_Project_Owner(tmpPjct) = 1
        firm_Project_Type(tmpPjct) = 3
        firm_Project_Asset_Bookvalue(tmpPjct) = 2000
        firm_Project_Asset_Cost(tmpPjct) = 4000
        firm_Project_Asset_Life(tmpPjct) = 8
        firm_Project_Equipment_Quality(tmpPjct) = 2
        firm_Project_Xlocation(tmpPjct) = 10
        firm_Project_Ylocation(tmpPjct) = 10

        tmpPjct = 500
        firm_Project_Name(tmpPjct) = "Deep Raven"
        firm_Project_Active(tmpPjct) = True
        firm_Project_Owner(tmpPjct) = 1
        firm_Project_Type(tmpPjct) = 6
        firm_Project_Asset_Bookvalue(tmpPjct) = 2000
        firm_Project_Asset_Cost(tmpPjct) = 4000
        firm_Project_Asset_Life(tmpPjct) = 10
        firm_Project_Equipment_Quality(tmpPjct) = 3
        firm_Project_Xlocation(tmpPjct) = 25
        firm_Project_Ylocation(tmpPjct) = 25

        tmpPjct = 700
        firm_Project_Name(tmpPjct) = "Kraken"
        firm_Project_Active(tmpPjct) = False
        firm_Project_Owner(tmpPjct) = 1
        firm_Project_Type(tmpPjct) = 1
        firm_Project_Asset_Bookvalue(tmpPjct) = 14000
        firm_Project_Asset_Cost(tmpPjct) = 20000
        firm_Project_Asset_Life(tmpPjct) = 12
        firm_Project_Equipment_Quality(tmpPjct) = 5
    End Sub

    ''' <summary>
    ''' Returns the straight-line distance from (x1, y1) to the nearest tile of land type 5 by
    ''' scanning the whole 1..lx by 1..ly grid. minDist starts at 51, so when no city is closer than
    ''' 51 tiles, or there is none, 51 is returned. Example: from (1,1) with the nearest city at
    ''' (4,5), dx=9 and dy=16, giving a distance of 5.
    ''' </summary>
    Public Function cityDistanceFrom(ByVal x1 As Integer, ByVal y1 As Integer)
        Dim dx As Double
        Dim dy As Double
        Dim minDist As Double
        minDist = 51
        Dim ftnCityDistance As Double


        For y = 1 To ly
            For x = 1 To lx
                If land_Type(x, y) = 5 Then
                    dx = Math.Pow((x1 - x), 2)
                    dy = Math.Pow((y1 - y), 2)
                    ftnCityDistance = Math.Sqrt(dx + dy)
                    If ftnCityDistance < minDist Then
                        'if only the minimum distance is needed then continue, otherwise need to store city x and y into variable
                        minDist = ftnCityDistance
                    End If
                End If
            Next
        Next
        cityDistanceFrom = minDist
    End Function

    ''' <summary>
    ''' Copies asset fields from slot src to slot dst, choosing fields by the source's type. Types 1
    ''' to 6 carry equipment quality, type 7 carries the x/y location instead, and any other type
    ''' copies nothing. The source slot is left unchanged, and name, owner and type are never
    ''' carried over.
    ''' </summary>
    Public Sub projectAssetTransfer(ByVal src As Integer, ByVal dst As Integer)
        'this code copies assets applicable to this project type to another project slot

        Select Case firm_Project_Type(src)
            Case 1, 2, 3, 4, 5, 6
                firm_Project_Asset_Lease(dst) = firm_Project_Asset_Lease(src)
                firm_Project_Asset_Bookvalue(dst) = firm_Project_Asset_Bookvalue(src)
                firm_Project_Asset_Cost(dst) = firm_Project_Asset_Cost(src)
                firm_Project_Asset_Life(dst) = firm_Project_Asset_Life(src)
                firm_Project_Equipment_Quality(dst) = firm_Project_Equipment_Quality(src)
            Case 7
                firm_Project_Asset_Lease(dst) = firm_Project_Asset_Lease(src)
                firm_Project_Asset_Bookvalue(dst) = firm_Project_Asset_Bookvalue(src)
                firm_Project_Asset_Cost(dst) = firm_Project_Asset_Cost(src)
                firm_Project_Asset_Life(dst) = firm_Project_Asset_Life(src)
                firm_Project_Xlocation(dst) = firm_Project_Xlocation(src)
                firm_Project_Ylocation(dst) = firm_Project_Ylocation(src)
        End Select
    End Sub

    ''' <summary>
    ''' Returns slot tgt to an empty state: strings cleared, numbers zeroed, flags False, every
    ''' message line from 1 to maxProjectMessages blanked and the T1 run counter reset.
    ''' </summary>
    Public Sub projectReinitialize(ByVal tgt As Integer)
        firm_Project_Name(tgt) = ""
        firm_Project_Owner(tgt) = 0
        firm_Project_Active(tgt) = False
        firm_Project_Type(tgt) = 0
        firm_Project_Asset_Bookvalue(tgt) = 0
        firm_Project_Asset_Cost(tgt) = 0
        firm_Project_Xlocation(tgt) = 0
        firm_Project_Ylocation(tgt) = 0
        firm_Project_Asset_Lease(tgt) = 0
        firm_Project_Asset_Life(tgt) = 0
        firm_Project_Existence(tgt) = 0
        firm_Project_HR_Skillevel(tgt) = 0
        firm_Project_Equipment_Quality(tgt) = 0
        firm_Project_Quarterly_Cost(tgt) = 0
        firm_Project_Quarterly_InctvCost(tgt) = 0
        firm_Project_Quarterly_Depreciation(tgt) = 0
        firm_Project_TargetDepth(tgt) = 0
        firm_Project_Strike(tgt) = 0
        firm_Project_Find(tgt) = False
        firm_Project_Message_Counter(tgt) = 0 '0=no message to display. Decrements by 1 value after each message seen
        For y = 1 To maxProjectMessages
            firm_Project_Message(tgt, y) = ""
        Next
        firm_Project_TargetProd(tgt) = 0
        firm_Project_GFXOvlp(tgt) = 0
        firm_Project_GasProduced(tgt) = 0
        firm_Project_OilProduced(tgt) = 0
        firm_Project_T1Costs(tgt) = 0
        firm_Project_T1Expenses(tgt) = 0
        firm_Project_T1Flows(tgt) = 0
        projectT1runs(tgt) = 0 'reset run counter*
    End Sub

    ''' <summary>
    ''' Returns True when operations are allowed at a location under a firm's technology level,
    ''' using the same limits as the exploration click handler. With no x given, proj is a project
    ''' slot, and its owner and stored location are used. A nonzero x or y replaces that coordinate,
    ''' and a nonzero x also makes proj be read as the firm number itself. Because 0 means "not
    ''' given", coordinate 0 cannot be requested.
    ''' </summary>
    Public Function feasibleReserveCheck(ByVal proj As Integer, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0)
        'This function accepts a project ID then reports if it is possible to do operations on that land.

        Dim ecount As Integer
        Dim firm As Integer
        Dim techlvl As Integer
        Dim xloc As Integer
        Dim yloc As Integer

        firm = firm_Project_Owner(proj)
        techlvl = firm_Techlevel(firm)
        xloc = firm_Project_Xlocation(proj)
        yloc = firm_Project_Ylocation(proj)

        If Not x = 0 Then
            xloc = x
        End If

        If Not y = 0 Then
            yloc = y
        End If

        If Not x = 0 Then firm = proj

        ecount = 0
        ' Technology levels outside 0 to 5 fall to Case Else and pass every location.
        Select Case firm_Techlevel(firm)
            Case 0 'Land based operations only, no pipelines or off-shore operations.
                If land_Type(xloc, yloc) = 4 Then Return False
                If yloc <= northPolarCircle Or yloc >= southPolarCircle Then Return False
            Case 1 ' Off-shore operations on pipeline networks.  Depth limitation on ocean tiles.
                If yloc <= northPolarCircle Or yloc >= southPolarCircle Then Return False

                If land_Type(xloc, yloc) = 4 Then
                    If land_OcnDepth(xloc, yloc) > 1000 Then Return False

                    ecount = 0
                    ' Unlike the click handler, this neighbourhood is clamped to the map. At an
                    ' edge only 6 tiles are counted, at most 5 of them non-ocean, and at a corner
                    ' only 4. An ocean tile on the map border therefore never reaches 7. The x and
                    ' y parameters are reused as loop counters here, but they were already read
                    ' above, so this does not change the result.
                    For y = Math.Max(yloc - 1, 1) To Math.Min(yloc + 1, ly)
                        For x = Math.Max(xloc - 1, 1) To Math.Min(xloc + 1, lx)
                            If Not land_Type(x, y) = 4 Then
                                ecount = ecount + 1
                            End If
                        Next
                    Next


                    If ecount < 7 Then Return False
                End If
            Case 2 ' Extended reach beyond the continental shelf.
                If yloc <= northPolarCircle Or yloc >= southPolarCircle Then Return False

                If land_Type(xloc, yloc) = 4 Then
                    If land_OcnDepth(xloc, yloc) > 1000 Then Return False
                End If
            Case 3
                If yloc <= northPolarCircle Or yloc >= southPolarCircle Then Return False

                If land_Type(xloc, yloc) = 4 Then
                    If land_OcnDepth(xloc, yloc) > 3000 Then Return False
                End If
            Case 4
                If yloc <= northPolarCircle Or yloc >= southPolarCircle Then Return False

                If land_Type(xloc, yloc) = 4 Then
                    If land_OcnDepth(xloc, yloc) > 7000 Then Return False
                End If
            Case 5
                If yloc <= northPolarCircle Or yloc >= southPolarCircle Then Return False

                If land_Type(xloc, yloc) = 4 Then
                    If land_OcnDepth(xloc, yloc) > 10000 Then Return False
                End If
            Case Else
                Return True
        End Select

        Return True
    End Function

    Private Sub ManageProjectsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageProjectsToolStripMenuItem.Click
        ' The same open-window guard as for new exploration projects applies before the management
        ' form is shown.
        If checkOpenWindows() = True Then
            MsgBox("Close any other simulation windows first.")
            Exit Sub
        End If

        ManageProjectsForm.Show()
    End Sub

    ''' <summary>
    ''' Every slot from 1 to 5000 has its existence count raised, including inactive and empty ones.
    ''' Only active slots whose lease value is False (0) lose one unit of asset life, so leased
    ''' assets never wear out here. Example: life 2 becomes 1 and the expiry warning is logged. Life
    ''' 1 becomes 0, the project is switched off and the expiry message is logged.
    ''' </summary>
    Public Sub ageProjects()
        For x = 1 To 5000
            firm_Project_Existence(x) = firm_Project_Existence(x) + 1
            If firm_Project_Active(x) = True And firm_Project_Asset_Lease(x) = False Then
                firm_Project_Asset_Life(x) = firm_Project_Asset_Life(x) - 1
                If firm_Project_Asset_Life(x) = 0 Then
                    firm_Project_Active(x) = False
                    generateMsg("Assets have expired, purchase new assets to continue the project.  Consignment costs must still be paid until asset is moved or sold.", x)
                End If
                If firm_Project_Asset_Life(x) = 1 Then
                    generateMsg("Asset will expire next year!", x)
                End If
            End If
        Next
    End Sub

    '----------------------------------------'
    '  MESSAGE CREATION AND TRACKING CODE    '
    '----------------------------------------'
    Public Function msgHeader(ByVal Pjct As Integer)
        'Accepts a project ID number then returns a string with the project name and the current date

        Return "[" + firm_Project_Name(Pjct) + " " + Convert.ToString(simulation_Year) + " Q" + Convert.ToString(simulation_Quarter) + "]: "
    End Function

    ''' <summary>
    ''' Appends msg to slot pjct's message log, prefixed by msgHeader with the project name,
    ''' simulation_Year and simulation_Quarter in the form "[name year Qquarter]: ". The log is a
    ''' fixed window holding the newest line at index maxProjectMessages.
    ''' </summary>
    Public Sub generateMsg(ByVal msg As String, ByVal pjct As Integer)
        'This code accepts a string and a project ID number then adds it to the firm_Project_Message array for rendering on the message pane when a project is viewed

        For x = 1 To maxProjectMessages - 1
            firm_Project_Message(pjct, x) = firm_Project_Message(pjct, x + 1)
        Next

        firm_Project_Message(pjct, maxProjectMessages) = msgHeader(pjct) + msg

    End Sub

End Class
