Imports System.Reflection
Imports WindowsApplication1

Public Class ExportTests

    ''' <summary>
    ''' Clicks the ExportButton, searched for through all nested controls, and only then reads the
    ''' workbook the form holds in its obj_Book field, so the sheet returned is the one that click
    ''' built.
    ''' </summary>
    Private Shared Function Exported(ByVal form As Form, ByVal sheet As Integer) As Excel.Worksheet
        CType(form.Controls.Find("ExportButton", True)(0), Button).PerformClick()
        Return CType(Field(form, "obj_Book"), Excel.Workbook).Worksheets(sheet)
    End Function

    ''' <summary>Exports a new-project window's cost sheet and checks its rows, quarter columns and sums.</summary>
    Private Shared Sub CostSheet(ByVal form As Form, ByVal name As String, ByVal lastColumn As String)
        Dim desc = CType(Field(form, "costDesc"), String())
        Dim amt = CType(Field(form, "costAmt"), Double())
        ' Counts description entries from index 1 up to the first empty one, at most ten; index 0
        ' is never read. For example, if desc(1) to desc(3) are set and desc(4) is empty, rows is
        ' 3.
        Dim rows = Enumerable.Range(1, 10).TakeWhile(Function(i) Not String.IsNullOrEmpty(desc(i))).Count()
        Dim sheet = Exported(form, 1)
        Assert.Equal(name, sheet.Name)
        Assert.Equal({"N=0", "N=1"}, {sheet.Range("B1").Value, sheet.Range("C1").Value})
        ' The last header is N= the column letter's character code minus 66, the code of B. So O
        ' (79) gives N=13, I (73) gives N=7 and Z (90) gives N=24.
        Assert.Equal("N=" & (Asc(lastColumn) - 66), sheet.Range(lastColumn & "1").Value)
        ' Each cost entry i sits on sheet row i+1. The amount must appear both in the N=0 column B
        ' and in the last quarter column.
        For i = 1 To rows
            Assert.Equal(desc(i), sheet.Cell(i + 1, 1))
            Assert.Equal(amt(i), CDbl(sheet.Cell(i + 1, 2)))
            Assert.Equal(amt(i), CDbl(sheet.Range(lastColumn & (i + 1)).Value))
        Next
        ' When the row after the costs is labelled "Asset purchase:", the total's range grows by
        ' one row to take it in. The total stays at row rows+3: with 3 costs and a purchase, B6
        ' holds =SUM(B2:B5).
        Dim bought = If(CStr(sheet.Cell(rows + 2, 1)) = "Asset purchase:", 1, 0)
        Assert.Equal("=SUM(B2:B" & (rows + 1 + bought) & ")", sheet.Range("B" & (rows + 3)).Formula)
        Assert.Equal("WACC:", sheet.Range("A" & (rows + 5)).Value)
        ' The saved file's first line must begin with an empty cell and then the N= headers, comma
        ' separated.
        Assert.StartsWith(",N=0,N=1,", IO.File.ReadAllLines(sheet.FileName)(0))
    End Sub

    <Fact>
    Sub TheExplorationAndResearchWindowsExportTheirCostSheets()
        Play(Sub()
                 Dim s = NewGame()
                 Aim(PlainLand())
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 CostSheet(Forms.NewExplorationForm, "Exploration Project", "O")
                 Forms.NewExplorationForm.Close()
                 Aim(City())
                 Run("ResearchToolStripMenuItem_Click", s, EventArgs.Empty)
                 CostSheet(Forms.NewResearchForm, "Research Project", "I")
             End Sub)
    End Sub

    <Fact>
    Sub TheDevelopmentAndProductionWindowsExportTheirCostSheets()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(300)
                 ' The development window needs an active development on the field, so one is
                 ' started for the player's firm. Yes answers any Yes/No box the turn end shows.
                 Run("ai_ActivateDev", s.firm_User, p.X, p.Y)
                 Answer = DialogResult.Yes
                 EndTurn()
                 Aim(p)
                 Run("DevelopmentToolStripMenuItem1_Click", s, EventArgs.Empty)
                 CostSheet(Forms.NewDevelopmentForm, "Development Project", "I")
                 Forms.NewDevelopmentForm.Close()
                 Aim(p)
                 Run("ProductionToolStripMenuItem1_Click", s, EventArgs.Empty)
                 CostSheet(Forms.NewProductionForm, "Production Project", "Z")
             End Sub)
    End Sub

    <Fact>
    Sub TheStatementsExportFromViewFinancialsHoldsTheLastQuartersStatements()
        Play(Sub()
                 Dim s = NewGame()
                 EndTurn()
                 Run("ViewFinancialsToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim form = Forms.FinancialStatementsForm
                 ' Exporting once is enough: the other two sheets are read from the same workbook,
                 ' because Exported would click the button again.
                 Dim balance = Exported(form, 1)
                 Assert.Equal("Balance Sheet", balance.Name)
                 Assert.Equal(s.BS_buffer_title(s.firm_User), balance.Cell(1, 1))
                 Assert.Equal({"Cash", String.Format("{0:#,#}", s.firm_Cash(s.firm_User))}, {balance.Cell(4, 1), balance.Cell(4, 2)})
                 Dim book = CType(Field(form, "obj_Book"), Excel.Workbook)
                 Dim income = book.Worksheets(2)
                 Assert.Equal("Income Statement", income.Name)
                 Assert.Equal(s.IS_buffer_title(s.firm_User), income.Cell(1, 1))
                 Dim lines = CType(Field(form, "IncomeStatement"), Object(,))
                 ' Row r of IncomeStatement, label in column 0 and amount in column 1, must land
                 ' on sheet row r+2 for all 48 rows.
                 For r = 1 To 48
                     Assert.Equal(lines(r, 0), income.Cell(r + 2, 1))
                     Assert.Equal(lines(r, 1), income.Cell(r + 2, 2))
                 Next
                 ' The statement text must hold the net income at history index 1, formatted with
                 ' thousands separators.
                 Assert.Contains(String.Format("{0:#,#}", s.firm_NetIncomeHistory(s.firm_User, 1)), s.IS_amt(s.firm_User))
                 Dim flows = book.Worksheets(3)
                 Assert.Equal("Cash Flow Statement", flows.Name)
                 Assert.Equal(s.CF_buffer_title(s.firm_User), flows.Cell(1, 1))
                 Assert.True(IO.File.Exists(flows.FileName))
             End Sub)
    End Sub

End Class
