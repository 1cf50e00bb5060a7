' Builds a regiment (a battalion, a company, two lances) and a unit of squads, and prints their totals.
Module Example
    ''' <summary>
    ''' Builds two sample forces and prints their totals on one line each, with no input and no
    ''' checks.
    ''' </summary>
    Sub Main()
        ' The command lance is the only one with missing troops, so the regiment's missing count
        ' below should be 2.
        Dim command As New Lance("Command") With {.IsCommand = True, .TotalTroops = 24, .MissingTroops = 2}
        command.Mechs.AddRange({"Atlas", "Marauder"})
        Dim scouts As New Lance("Scouts") With {.TotalTroops = 18}
        scouts.Mechs.Add("Locust")
        scouts.Vees.Add("Savannah Master")
        Dim company As New Company("Alpha")
        company.Lances.Add(command.Name, command)
        company.Lances.Add(scouts.Name, scouts)
        Dim battalion As New Battalion("First")
        battalion.Companies.Add(company.Name, company)
        Dim regiment As New Regiment("Raiders")
        regiment.Battalions.Add(battalion.Name, battalion)
        ' By the figures the force tests expect, this prints 3 mechs (Atlas, Marauder, Locust), 1
        ' vehicle, 24+18 = 42 troops, 2 missing, and back pay of (42−2)×5000 = 200000.
        Console.WriteLine("Regiment {0}: {1} mechs, {2} vehicles, {3} troops ({4} missing), back pay due {5}",
                          regiment.Name, regiment.CountMechs(), regiment.CountVees(), regiment.CountTotalTroops(),
                          regiment.CountMissingTroops(), regiment.YearsOfBackPayDue())

        Dim unit As New Fs4c("Wolves")
        unit.Squads.Add("Alpha", New t5W6 With {.SquadCount = 2, .PersonnelPerSquad = 7, .Cost = 1000, .Support_Required = 4, .Support_Generated = 1})
        unit.Squads.Add("Bravo", New t5W6 With {.SquadCount = 3, .PersonnelPerSquad = 4, .Cost = 500, .Support_Required = 1, .Support_Generated = 2})
        ' By the same sums as the force tests, this prints 2+3 = 5 squads, 2×7+3×4 = 26 personnel
        ' and cost 1000+500 = 1500. Support required is 4+1 = 5 against 3 generated, so the
        ' overdraw at 5000 each would be 10000.
        Console.WriteLine("Unit {0}: {1} squads, {2} personnel, cost {3}, support overdraw {4}",
                          unit.Name, unit.Lg28(), unit.Dx0w(), unit.Ak2d(), unit.Ny7b())
    End Sub
End Module
