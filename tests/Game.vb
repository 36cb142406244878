Imports System.Reflection
Imports System.Threading
Imports WindowsApplication1

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test's play on a thread of its own, so it gets fresh default form instances, and
''' answers each message box, keeping its text in Messages.
''' </summary>
Module Game

    Public Messages As New List(Of String)
    ''' <summary>The answer given to a Yes/No box; any other box is closed.</summary>
    Public Answer As DialogResult = DialogResult.No

    Function Forms() As WindowsApplication1.My.MyProject.MyForms
        Return WindowsApplication1.My.MyProject.Forms
    End Function

    Function Sim() As Simulation
        Return WindowsApplication1.My.MyProject.Forms.Simulation
    End Function

    Sub Play(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Dim closer As New System.Windows.Forms.Timer With {.Interval = 20}
                                AddHandler closer.Tick, AddressOf AnswerBoxes
                                closer.Start()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                closer.Stop()
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    f.Dispose()
                                Next
                            End Sub)
        Messages.Clear()
        ' The pointer waits in a corner, so that no mouse move over the map moves its cursor.
        Cursor.Position = New Drawing.Point(0, 0)
        Answer = DialogResult.No
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception("Play failed", failure)
    End Sub

    Private Sub AnswerBoxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                If f.Controls.OfType(Of Button)().Count() = 2 Then f.DialogResult = Answer Else f.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Starts a game as the player does: the main menu's New Simulation button, the firm's name,
    ''' ticker and paint scheme, then Start. The map's engine loop is left once its title is set.
    ''' </summary>
    Function NewGame(Optional ByVal scheme As String = "Green") As Simulation
        Dim leave As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler leave.Tick, Sub()
                                   If Sim().Text.Contains(" - Acme Oil ") Then
                                       leave.Stop()
                                       Sim().ExitSimulation = True
                                   End If
                               End Sub
        Forms.MainMenu.Show()
        Forms.MainMenu.NewSimulationButton.PerformClick()
        Forms.NewSimulation.UserFirmName.Text = "Acme Oil"
        Forms.NewSimulation.UserTickerSymbol.Text = "ACM"
        Forms.NewSimulation.UserPaintScheme.Text = scheme
        leave.Start()
        Forms.NewSimulation.StartButton.PerformClick()
        Return Sim()
    End Function

    ''' <summary>Ends the quarter as Z does, then closes the statements and messages as the player does.</summary>
    Sub EndTurn()
        Run("simulation_End_Turn")
        Forms.FinancialStatementsForm.Close()
        Forms.MessagesForm.Close()
    End Sub

    Sub Press(ByVal key As Char)
        Run("Simulation_KeyPress", Sim(), New KeyPressEventArgs(key))
    End Sub

    ''' <summary>A land sector with no city and no deposit.</summary>
    Function PlainLand() As Drawing.Point
        For x = 2 To Sim().lx - 1
            For y = Sim().northPolarCircle + 1 To Sim().southPolarCircle - 1
                If (Sim().land_Type(x, y) = 1 Or Sim().land_Type(x, y) = 2) And Sim().land_Deposit_type(x, y) = 0 Then Return New Drawing.Point(x, y)
            Next
        Next
        Throw New Exception("no plain land")
    End Function

    ''' <summary>Points the map cursor at a sector, as the mouse over the map does.</summary>
    Sub Aim(ByVal p As Drawing.Point)
        Sim().mapx = p.X - 1 : Sim().mouseX = 1
        Sim().mapy = p.Y - 1 : Sim().mouseY = 1
    End Sub

    Function City() As Drawing.Point
        For x = 1 To Sim().lx
            For y = 1 To Sim().ly
                If Sim().land_Type(x, y) = 5 Then Return New Drawing.Point(x, y)
            Next
        Next
        Throw New Exception("no city")
    End Function

    ''' <summary>Puts an oil deposit on plain land, at the given depth, and returns its sector.</summary>
    Function OilField(ByVal depth As Integer) As Drawing.Point
        Dim p = PlainLand()
        Dim s = Sim()
        s.land_Deposit_type(p.X, p.Y) = 1
        s.land_Deposit_lndDepth(p.X, p.Y) = depth
        s.land_Deposit_feasibility(p.X, p.Y) = 0
        s.land_Deposit_reserves(p.X, p.Y) = 100000000
        s.land_Deposit_rate(p.X, p.Y) = 2000
        s.land_Deposit_plateau(p.X, p.Y) = 10
        s.land_Deposit_decay(p.X, p.Y) = 0.2
        Return p
    End Function

    ''' <summary>Gives the player a project of the given type on a sector, active unless told otherwise.</summary>
    Sub UserProject(ByVal slot As Integer, ByVal type As Integer, ByVal p As Drawing.Point, Optional ByVal active As Boolean = True)
        Dim s = Sim()
        s.firm_Project_Owner(slot) = s.firm_User
        s.firm_Project_Type(slot) = type
        s.firm_Project_Active(slot) = active
        s.firm_Project_Xlocation(slot) = p.X
        s.firm_Project_Ylocation(slot) = p.Y
    End Sub

    ''' <summary>Right-click > New Project > Exploration on the sector, then Begin.</summary>
    Function Explore(ByVal p As Drawing.Point) As Integer
        Aim(p)
        Run("ExlporationToolStripMenuItem_Click", Sim(), EventArgs.Empty)
        Dim slot = Sim().new_Project
        Forms.NewExplorationForm.Button2.PerformClick()
        Return slot
    End Function

    Function Develop(ByVal p As Drawing.Point, ByVal depth As Integer) As Integer
        Aim(p)
        Run("DevelopmentToolStripMenuItem1_Click", Sim(), EventArgs.Empty)
        Dim slot = Sim().new_Project
        Forms.NewDevelopmentForm.DepthNumericUpDown.Value = depth
        Forms.NewDevelopmentForm.Button2.PerformClick()
        Return slot
    End Function

    ''' <summary>Reads a form's own field, a private one too.</summary>
    Function Field(ByVal form As Object, ByVal name As String) As Object
        Return form.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).GetValue(form)
    End Function

    Function Run(ByVal name As String, ParamArray args() As Object) As Object
        Return RunOn(Sim(), name, args)
    End Function

    ''' <summary>Calls a form's own member, a private event handler too, as its event would.</summary>
    Function RunOn(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Try
            Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

End Module
