Imports WindowsApplication1

''' <summary>
''' Each test starts a game and checks the state it generated: the window title, the firms, the map,
''' the weather, the five-year check and the debug output.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' The title ends with the firm name, ticker, quarter, year and cash formatted with thousands
    ''' separators.
    ''' </summary>
    <Fact>
    Sub StartingAGameShowsTheMapTitledWithThePlayersFirm()
        Play(Sub()
                 NewGame()
                 Assert.EndsWith(" - Acme Oil ACM Q1 Year 1859 Cash: $100,000,000", Sim().Text)
                 Assert.True(Sim().Visible)
                 Assert.Contains(Messages, Function(m) m.StartsWith("The simulation is turn based"))
             End Sub)
    End Sub

    ''' <summary>
    ''' Choosing "Brown" puts the player in firm 3 with control 1. Firms 1, 2, 4 and 5 get control
    ''' 0, a risk appetite from 1 to 5, and start_Cash.
    ''' </summary>
    <Fact>
    Sub ThePlayerTakesTheSlotOfThePaintSchemeAndTheOthersBecomeAIFirms()
        Play(Sub()
                 Dim s = NewGame("Brown")
                 Assert.Equal(3, s.firm_User)
                 Assert.Equal({"Acme Oil", "ACM", "Brown", "1"}, {s.firm_Name(3), s.firm_Ticker(3), s.firm_Paint_Scheme(3), CStr(s.firm_Control(3))})
                 Assert.Equal({"Energy Frontiers", "Viking Energy", "Blackgold Partners", "Stronghold Energy"}, {s.firm_Name(1), s.firm_Name(2), s.firm_Name(4), s.firm_Name(5)})
                 For Each f In {1, 2, 4, 5}
                     Assert.Equal(0, s.firm_Control(f))
                     Assert.InRange(s.ai_RiskAppetite(f), 1, 5)
                     Assert.Equal(s.start_Cash, s.firm_Cash(f))
                 Next
             End Sub)
    End Sub

    ''' <summary>
    ''' Every city tile (type 5) carries a name. Every deposit holds between 5 million and 8
    ''' billion, and is marked 4 in the player's reserves map. The city count lies within two below
    ''' probability_City.
    ''' </summary>
    <Fact>
    Sub TheGeneratedWorldHasNamedCitiesOnLandAndDeposits()
        Play(Sub()
                 Dim s = NewGame()
                 Dim cities = 0, deposits = 0
                 For x = 1 To s.lx
                     For y = 1 To s.ly
                         If s.land_Type(x, y) = 5 Then
                             cities += 1
                             Assert.False(String.IsNullOrEmpty(s.land_CityName(x, y)))
                         End If
                         If s.land_Deposit_type(x, y) <> 0 Then
                             deposits += 1
                             Assert.InRange(s.land_Deposit_reserves(x, y), 5000000L, 8000000000L)
                             Assert.Equal(4, s.ai_ReservesMap(s.firm_User, x, y))
                         End If
                     Next
                 Next
                 Assert.InRange(cities, s.probability_City - 2, s.probability_City)
                 Assert.True(deposits > 0)
             End Sub)
    End Sub

    ''' <summary>
    ''' generate_Weather clears the value planted at (7,9). It leaves between 1 and 10 events, each
    ''' coded 1 to 3, and none in row or column 0.
    ''' </summary>
    <Fact>
    Sub WeatherIsReplacedEachQuarterByAFewEventsOfTheSheetsRows()
        Play(Sub()
                 Dim s = NewGame()
                 s.land_WeatherEvent(7, 9) = 2
                 s.generate_Weather()
                 Assert.Equal(0, s.land_WeatherEvent(7, 9))
                 Dim events = 0
                 For x = 0 To s.lx
                     For y = 0 To s.ly
                         If s.land_WeatherEvent(x, y) <> 0 Then
                             events += 1
                             Assert.True(x >= 1 And y >= 1)
                             Assert.InRange(s.land_WeatherEvent(x, y), 1, 3)
                         End If
                     Next
                 Next
                 Assert.InRange(events, 1, 10)
             End Sub)
    End Sub

    ''' <summary>
    ''' For firm 2, a rate of 40000 passes and a rate of 50 fails. Deposit type 0 fails even at
    ''' 40000.
    ''' </summary>
    <Fact>
    Sub TheFiveYearCheckPassesARichDepositAndRefusesADryOne()
        Play(Sub()
                 Dim s = NewGame()
                 s.land_Type(100, 50) = 1
                 s.land_Deposit_type(100, 50) = 1
                 s.land_Deposit_plateau(100, 50) = 4
                 s.land_Deposit_decay(100, 50) = 0.3
                 s.land_Deposit_rate(100, 50) = 40000
                 Assert.True(s.ai_Pro_PosCBA5Y(2, 100, 50))
                 s.land_Deposit_rate(100, 50) = 50
                 Assert.False(s.ai_Pro_PosCBA5Y(2, 100, 50))
                 s.land_Deposit_type(100, 50) = 0
                 s.land_Deposit_rate(100, 50) = 40000
                 Assert.False(s.ai_Pro_PosCBA5Y(2, 100, 50))
             End Sub)
    End Sub

    ''' <summary>
    ''' With debugMode off nothing is written. With it on, the later call's line appears first and
    ''' the player's ticker ACM never appears. The call limited to firm 2 yields only VKG.
    ''' </summary>
    <Fact>
    Sub AppliedToFirmsWritesTheDebugOutputOnlyInDebugMode()
        Play(Sub()
                 Dim s = NewGame()
                 s.AppliedToFirms(1, s.no_Firms, 1, , "AI is investing in projects")
                 Assert.Equal("", Forms.DebugForm.DebugTextBox.Text)
                 s.debugMode = True
                 s.AppliedToFirms(1, s.no_Firms, 2, , "first")
                 s.AppliedToFirms(2, 2, 1, , "second")
                 Assert.Equal("'VKG',second" & vbCrLf & "'STE',first" & vbCrLf & "'GOG',first" & vbCrLf & "'EFS',first" & vbCrLf, Forms.DebugForm.DebugTextBox.Text)
             End Sub)
    End Sub

End Class
