Imports Ap4k6
Imports Units

''' <summary>
''' Each expected value is a sum over lances or squads, with the arithmetic traced beside it.
''' </summary>
Public Class ForceTests
    ' A regiment of one battalion, one company and two lances: a command lance of two mechs and
    ' one vehicle at target category 2, and a lance of one mech at category 1.
    Private Shared Function NewRegiment() As Regiment
        ' Both lances carry nonzero figures, so every sum below checks that both lances were
        ' added.
        Dim command As New Lance("Command") With {.IsCommand = True, .TargetCategory = 2, .TotalTroops = 30, .MissingTroops = 2,
            .UnpaidTroops = 5, .UnsuppliedTroops = 3, .MonthsNoneMissing = 4, .TotalSL = 10, .TotalCP = 7,
            .ContractMod = 0.5, .CapTechMod = 0.25, .SalMod = 1, .RepMod = 2}
        command.Mechs.AddRange({"Atlas", "Locust"})
        ' Two mechs and this vehicle put three units at target category 2.
        command.Vees.Add("Demolisher")
        Dim fire As New Lance("Fire") With {.TargetCategory = 1, .TotalTroops = 20, .MissingTroops = 3,
            .UnpaidTroops = 1, .UnsuppliedTroops = 2, .MonthsNoneMissing = 3, .TotalSL = 5, .TotalCP = 4,
            .ContractMod = 0.5, .CapTechMod = 0.5, .SalMod = 2, .RepMod = 1}
        fire.Mechs.Add("Wasp")
        Dim company As New Company("Alpha")
        company.Lances.Add(command.Name, command)
        company.Lances.Add(fire.Name, fire)
        Dim battalion As New Battalion("First")
        battalion.Companies.Add(company.Name, company)
        Dim regiment As New Regiment("Raiders")
        regiment.Battalions.Add(battalion.Name, battalion)
        Return regiment
    End Function

    <Fact>
    Public Sub RegimentCountsAndCollectsItsMechsAndVehicles()
        Dim regiment = NewRegiment()
        Dim mechs As New List(Of Object)
        Dim vees As New List(Of String)
        ' Both calls append into lists the caller owns.
        regiment.CollectMechs(mechs)
        regiment.CollectVees(vees)

        Assert.Equal(3, regiment.CountMechs())
        Assert.Equal(1, regiment.CountVees())
        ' Command's mechs come in the order added, then Fire's, following lance insertion order.
        Assert.Equal(New Object() {"Atlas", "Locust", "Wasp"}, mechs)
        Assert.Equal(New String() {"Demolisher"}, vees)
    End Sub

    <Fact>
    Public Sub RegimentSumsMoraleAndSupportFigures()
        Dim regiment = NewRegiment()

        ' Troops 30+20 = 50; missing 2+3 = 5.
        Assert.Equal(50, regiment.CountTotalTroops())
        Assert.Equal(5, regiment.CountMissingTroops())
        ' Troops present times 5000: (50−5)×5000 = 225000.
        Assert.Equal((50 - 5) * 5000, regiment.YearsOfBackPayDue())
        Assert.Equal(6, regiment.CountUnpaidTroops())
        Assert.Equal(5, regiment.CountUnsuppliedTroops())
        ' Unpaid 5+1 = 6, unsupplied 3+2 = 5, months 4+3 = 7, SL 10+5 = 15, CP 7+4 = 11.
        Assert.Equal(7, regiment.MonthsWithoutMissing())
        Assert.Equal(15, regiment.GetTotalSL())
        Assert.Equal(11, regiment.GetTotalCP())
        ' The modifiers add up too: 0.5+0.5 = 1.0, 0.25+0.5 = 0.75, 1+2 = 3 and 2+1 = 3.
        Assert.Equal({1.0F, 0.75F, 3.0F, 3.0F}, {regiment.ContractRateMod(), regiment.CapTechRateMod(), regiment.SalRateMod(), regiment.RepRateMod()})
        ' Category 2 holds Command's two mechs and one vehicle; category 1 holds only the Wasp.
        Assert.Equal(3, regiment.NumTargetCategory(2))
        Assert.Equal(1, regiment.NumTargetCategory(1))
        ' "Least" counts categories at or above the argument: ≥1 takes all four units, ≥2 only
        ' Command's three.
        Assert.Equal(4, regiment.NumLeastTargetCat(1))
        Assert.Equal(3, regiment.NumLeastTargetCat(2))
        ' No argument gives all four units; True gives 3, the command lance's units.
        Assert.Equal(4, regiment.NumUnitsCommand())
        Assert.Equal(3, regiment.NumUnitsCommand(True))
    End Sub

    ' A unit of two squads, an Infantry and an Armor one; the second is in the given state.
    Private Shared Function NewUnit(Optional secondState As eSquadState = eSquadState.Active) As Fs4c
        Dim unit As New Fs4c("Wolves")
        unit.Squads.Add("Alpha", New t5W6 With {.SquadType = "Infantry", .SquadCount = 2, .PersonnelPerSquad = 7,
            .CapacityTons = 100, .TonsUsed = 40, .Dropship_Count = 1, .Jumpship_Count = 1, .Reputation = 10, .Cost = 1000,
            .Support_Required = 4, .Support_Generated = 1, .Salary = 300, .Aerospace = 1.5, .Combat = 2, .Maneuver = 3,
            .SupportSquads = 1, .Morale = 0.5})
        unit.Squads.Add("Bravo", New t5W6 With {.SquadType = "Armor", .State = secondState, .SquadCount = 3, .PersonnelPerSquad = 4,
            .CapacityTons = 50, .TonsUsed = 30, .Dropship_Count = 2, .Reputation = 5, .Cost = 500,
            .Support_Required = 3, .Support_Generated = 2, .Salary = 200, .Aerospace = 1, .Combat = 4, .Maneuver = 1,
            .SupportSquads = 2, .Morale = 1})
        Return unit
    End Function

    <Fact>
    Public Sub UnitSumsItsSquads()
        Dim unit = NewUnit()
        Dim available As Single = 0
        Dim used As Single = 0
        ' Both take ByRef accumulators starting at 0 and are expected to reach 100+50 = 150 and
        ' 40+30 = 70.
        unit.z2S0(available)
        unit.Mc69(used)

        Assert.Equal(150.0F, available)
        Assert.Equal(70.0F, used)
        ' Dropships 1+2 = 3; jumpships 1+0 = 1.
        Assert.Equal(3.0F, unit.f3YC())
        Assert.Equal(1.0F, unit.Hw8c())
        Assert.Equal(15, unit.z8H1())
        ' Cost 1000+500 and salary 300+200 are summed once per squad entry, not multiplied by
        ' SquadCount.
        Assert.Equal(1500, unit.Ak2d())
        Assert.Equal(500, unit.Mq8w())
        ' Aerospace 1.5+1, combat 2+4, maneuver 3+1 and morale 0.5+1.
        Assert.Equal({2.5F, 6.0F, 4.0F, 1.5F}, {unit.p5A2(), unit.a9WA(), unit.w4G9(), unit.c4SQ()})
        Assert.Equal(3, unit.Me7t())
        ' Squads 2+3 = 5; personnel 2×7+3×4 = 26.
        Assert.Equal(5, unit.Lg28())
        Assert.Equal(26, unit.Dx0w())
    End Sub

    <Fact>
    Public Sub UnitPricesSupportOverdrawAndSumsActiveSupport()
        Dim unit = NewUnit()

        ' Required 4+3 = 7 against generated 1+2 = 3, priced at 5000 each: 20000.
        Assert.Equal((7 - 3) * 5000, unit.Ny7b())
        Assert.Equal(7, unit.Tm86())
        Assert.Equal(3, unit.Wg71())
    End Sub

    <Fact>
    Public Sub SquadNotActiveCountsOnlyInOverdrawAndFullPersonnel()
        Dim unit = NewUnit(eSquadState.Inactive)

        ' With Bravo inactive, only Alpha's required 4 and generated 1 remain, yet the overdraw
        ' still uses both squads' figures.
        Assert.Equal(4, unit.Tm86())
        Assert.Equal(1, unit.Wg71())
        Assert.Equal((7 - 3) * 5000, unit.Ny7b())
        ' True keeps only active squads, 2×7 = 14, matching t5W6.Personnel(True); without it all
        ' 26 count.
        Assert.Equal(14, unit.Dx0w(True))
        Assert.Equal(26, unit.Dx0w())
    End Sub

    <Fact>
    Public Sub CountsOnlySquadsOfMatchingStateOrType()
        Dim unit = NewUnit(eSquadState.Inactive)

        ' Alpha's 2 are active and Bravo's 3 inactive; Armor gives 3, and a type no squad has
        ' gives 0.
        Assert.Equal(2, unit.Td53(eSquadState.Active))
        Assert.Equal(3, unit.Td53(eSquadState.Inactive))
        Assert.Equal(3, unit.k9ZF("Armor"))
        Assert.Equal(0, unit.k9ZF("Aerospace"))
    End Sub
End Class
