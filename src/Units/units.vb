' Builds a four-level unit tree: Regiment over Battalion over Company over Lance. Each of the
' three upper levels keeps its children in a string-keyed dictionary, and only Lance holds actual
' troop, unit and modifier data. Every count, modifier and collection method on an upper level
' loops over its children's values and sums the same-named child method, or passes the call down.
' A query on a Regiment therefore reaches every lance and adds up lance fields as they stand at
' call time; nothing is cached, and an empty dictionary at any level gives zero or adds nothing.
' The collect methods pass one caller-supplied list down the tree for the lances to append to.
Namespace Units
''' <summary>
''' Holds identity and morale state shared by all four levels; it is MustInherit, so only the
''' subclasses below can be created.
''' </summary>
Public MustInherit Class UnitBase
    ''' <summary>
    ''' A new GUID string is made for each instance at construction, so two units built with the
    ''' same name still get different IDs.
    ''' </summary>
    Public ID As String = System.Guid.NewGuid.ToString()
    Public Name As String = ""
    ''' <summary>
    ''' Declared with no type, so it is Object and holds Nothing until something assigns it.
    ''' </summary>
    Public Experience
    Public LeaderSkill As Int32 = 0

    'Morale
    Public BackPayDue As Int64 = 0
    ''' <summary>
    ''' These month and size counters all start at zero for a new unit, and nothing in this file
    ''' changes them.
    ''' </summary>
    Public BackPayMonths As Int32 = 0
    Public SupplyMonthsMissed As Int32 = 0
    Public MonthsWithoutOverhead As Int32 = 0
    Public OriginalSize As Int32 = 0
    Public PlayingItSafe As Int32 = 0
    Public PillagingCivilians As Int32 = 0
End Class 'End UnitBase

''' <summary>
''' Top of the tree. Every query here loops over Battalions and adds each battalion's result, so a
''' regiment with no battalions reports zero everywhere.
''' </summary>
Public Class Regiment : Inherits UnitBase
    ''' <summary>
    ''' Keyed by string. Dictionary.Add throws on a duplicate key while the indexer replaces the
    ''' existing battalion, so the key decides whether a unit is added or overwritten.
    ''' </summary>
    Public Battalions As New Dictionary(Of String, Battalion)
    Public MoraleMod As Int32 = 0
    Public ReputationMod As Int32 = 0
    ''' <summary>
    ''' These regiment-level values start at zero, and no method here derives them from the
    ''' battalions.
    ''' </summary>
    Public SquadsStart As Int64 = 0
    ''' <summary>
    ''' Untyped, so it is Object and holds Nothing until set.
    ''' </summary>
    Public ForceComposition

    ''' <summary>
    ''' Only Name is set here; Battalions starts empty and ID comes from the base class initializer.
    ''' </summary>
    Public Sub New(UnitName As String)
        Name = UnitName
    End Sub

    Public Function CountMechs() As Int32
        ' Battalion.CountMechs returns Single, so the sum is kept as Single and converted to Int32
        ' on return. Lance counts are whole numbers, so two battalions with 4 and 8 mechs give 12.
        Dim NumMechs As Single = 0

        For Each Bat As Battalion In Battalions.Values
            NumMechs += Bat.CountMechs()
        Next

        Return NumMechs
    End Function

    Public Function CountVees() As Int32
        Dim NumVees As Single = 0

        For Each Bat As Battalion In Battalions.Values
            NumVees += Bat.CountVees()
        Next

        Return NumVees
    End Function

    ''' <summary>
    ''' Units is untyped and used late-bound, so it must be an object with an Add method, such as a
    ''' List. It is never cleared: items are appended after what it already holds, and calling twice
    ''' adds each mech twice.
    ''' </summary>
    Public Sub CollectMechs(ByRef Units)
        For Each Bat As Battalion In Battalions.Values
            Bat.CollectMechs(Units)
        Next
    End Sub

    ''' <summary>
    ''' Works the same way as CollectMechs, but appends each lance's Vees entries to the shared
    ''' list.
    ''' </summary>
    Public Sub CollectVees(ByRef Units)
        For Each Bat As Battalion In Battalions.Values
            Bat.CollectVees(Units)
        Next
    End Sub

#Region "Morale & Support"
    ''' <summary>
    ''' Sums down through battalions and companies to the UnpaidTroops field of each lance.
    ''' </summary>
    Public Function CountUnpaidTroops() As Int64 'UnpaidTroops
        Dim UnpaidTroops As Int32 = 0

        For Each Bat As Battalion In Battalions.Values
            UnpaidTroops += Bat.CountUnpaidTroops()
        Next

        Return UnpaidTroops
    End Function

    Public Function CountUnsuppliedTroops() As Int64 'Unsupplied
        Dim UnsuppliedTroops As Int32 = 0

        For Each Bat As Battalion In Battalions.Values
            UnsuppliedTroops += Bat.CountUnsuppliedTroops()
        Next

        Return UnsuppliedTroops
    End Function

    ''' <summary>
    ''' Sums total and missing troops over all battalions, then multiplies the difference by 5000.
    ''' Example: lances with 12 and 10 troops and 2 and 0 missing give (22 − 2) × 5000 = 100000.
    ''' Because the formula is linear, the result equals the sum of the battalions' own
    ''' YearsOfBackPayDue values.
    ''' </summary>
    Public Function YearsOfBackPayDue() As Int64 'YearsOfBackPayDue
        Dim TotalTroops As Int64 = 0
        Dim MissingTroops As Int64 = 0

        For Each Bat As Battalion In Battalions.Values
            TotalTroops += Bat.CountTotalTroops()
            MissingTroops += Bat.CountMissingTroops()
        Next
        Return (TotalTroops - MissingTroops) * 5000
    End Function

    ''' <summary>
    ''' Adds the TotalTroops field of every lance; missing troops are not subtracted here.
    ''' </summary>
    Public Function CountTotalTroops() As Int64 'TotalTroops
        Dim TotalTroops As Int32 = 0

        For Each Bat As Battalion In Battalions.Values
            TotalTroops += Bat.CountTotalTroops()
        Next

        Return TotalTroops
    End Function

    Public Function CountMissingTroops() As Int64 'MissingTroops
        Dim MissingTroops As Int32 = 0

        For Each Bat As Battalion In Battalions.Values
            MissingTroops += Bat.CountMissingTroops()
        Next

        Return MissingTroops
    End Function

    ''' <summary>
    ''' The months are added across lances, not averaged or maximised: three lances at 4 months each
    ''' give 12.
    ''' </summary>
    Public Function MonthsWithoutMissing() As Int64 'MonthsWithoutMissing
        Dim Months As Int32 = 0

        For Each Bat As Battalion In Battalions.Values
            Months += Bat.MonthsWithoutMissing()
        Next

        Return Months
    End Function

    ''' <summary>
    ''' Modifiers are added, not averaged. Each extra lance with a nonzero ContractMod shifts the
    ''' total, and lances left at 0 change nothing.
    ''' </summary>
    Public Function ContractRateMod() As Single 'ContractRateMod
        Dim Mod1 As Single = 0

        For Each Bat As Battalion In Battalions.Values
            Mod1 += Bat.ContractRateMod()
        Next

        Return Mod1
    End Function

    ''' <summary>
    ''' Same additive roll-up as ContractRateMod, read from each lance's CapTechMod.
    ''' </summary>
    Public Function CapTechRateMod() As Single 'CapTechRateMod
        Dim Mod1 As Single = 0

        For Each Bat As Battalion In Battalions.Values
            Mod1 += Bat.CapTechRateMod()
        Next

        Return Mod1
    End Function

    ''' <summary>
    ''' Same additive roll-up, read from each lance's SalMod.
    ''' </summary>
    Public Function SalRateMod() As Single 'SalRateMod
        Dim Mod1 As Single = 0

        For Each Bat As Battalion In Battalions.Values
            Mod1 += Bat.SalRateMod()
        Next

        Return Mod1
    End Function

    ''' <summary>
    ''' Sums the TotalSL field of every lance in the regiment.
    ''' </summary>
    Public Function GetTotalSL() As Int64 ' TotalSL
        Dim TotalSL As Int32 = 0

        For Each Bat As Battalion In Battalions.Values
            TotalSL += Bat.GetTotalSL()
        Next

        Return TotalSL
    End Function

    ''' <summary>
    ''' Sums the TotalCP field of every lance in the regiment.
    ''' </summary>
    Public Function GetTotalCP() As Int32 ' TotalCP
        Dim TotalCP As Int64 = 0

        For Each Bat As Battalion In Battalions.Values
            TotalCP += Bat.GetTotalCP()
        Next

        Return TotalCP
    End Function

    ''' <summary>
    ''' Same additive roll-up, read from each lance's RepMod.
    ''' </summary>
    Public Function RepRateMod() As Single 'RepRateMod
        Dim Mod1 As Single = 0

        For Each Bat As Battalion In Battalions.Values
            Mod1 += Bat.RepRateMod()
        Next

        Return Mod1
    End Function

    ''' <summary>
    ''' Category is untyped and passed down unchanged to each lance. The result counts mechs plus
    ''' vees only in lances whose TargetCategory equals Category.
    ''' </summary>
    Public Function NumTargetCategory(ByVal Category) As Int32 ' NumTargetCategory
        Dim NumTargets As Int32 = 0

        For Each Bat As Battalion In Battalions.Values
            NumTargets += Bat.NumTargetCategory(Category)
        Next

        Return NumTargets
    End Function

    ''' <summary>
    ''' With the default False, every lance's mechs and vees are counted; with True, only lances
    ''' flagged IsCommand contribute.
    ''' </summary>
    Public Function NumUnitsCommand(Optional ByVal CommandOnly As Boolean = False) As Int32 ' NumUnitsCommand
        Dim NumUnits As Int32 = 0

        For Each Bat As Battalion In Battalions.Values
            NumUnits += Bat.NumUnitsCommand(CommandOnly)
        Next

        Return NumUnits
    End Function

    ''' <summary>
    ''' Counts units in lances whose TargetCategory is at least Category, so raising Category can
    ''' only lower the count or leave it the same.
    ''' </summary>
    Public Function NumLeastTargetCat(ByVal Category) As Int32 ' NumLeastTargetCat
        Dim NumTargets As Single = 0

        For Each Bat As Battalion In Battalions.Values
            NumTargets += Bat.NumLeastTargetCat(Category)
        Next

        Return NumTargets
    End Function

#End Region

End Class

''' <summary>
''' Middle level between Regiment and Company. Each method loops over Companies and sums or forwards
''' the same-named company method.
''' </summary>
Public Class Battalion : Inherits UnitBase
    ''' <summary>
    ''' Keyed by string, with the same duplicate-key behaviour as Regiment.Battalions.
    ''' </summary>
    Public Companies As New Dictionary(Of String, Company)

    Public Sub New(ByVal UnitName As String)
        Name = UnitName 'new board gives us the name
    End Sub

    ''' <summary>
    ''' Returns Single, which the regiment adds into its own Single total.
    ''' </summary>
    Public Function CountMechs() As Single
        Dim NumMechs As Single = 0

        For Each CO As Company In Companies.Values
            NumMechs += CO.CountMechs()
        Next

        Return NumMechs
    End Function

    Public Function CountVees() As Single
        Dim NumVees As Single = 0

        For Each CO As Company In Companies.Values
            NumVees += CO.CountVees()
        Next

        Return NumVees
    End Function

    ''' <summary>
    ''' Passes the caller's list straight down, so companies and lances all append to the same
    ''' object.
    ''' </summary>
    Public Sub CollectMechs(ByRef Units)
        For Each CO As Company In Companies.Values
            CO.CollectMechs(Units)
        Next
    End Sub

    Public Sub CollectVees(ByRef Units)
        For Each CO As Company In Companies.Values
            CO.CollectVees(Units)
        Next
    End Sub

#Region "Morale & Support"
    Public Function CountUnpaidTroops() As Int64 'UnpaidTroops
        Dim UnpaidTroops As Int32 = 0

        For Each CO As Company In Companies.Values
            UnpaidTroops += CO.CountUnpaidTroops()
        Next

        Return UnpaidTroops
    End Function

    Public Function CountUnsuppliedTroops() As Int64 'Unsupplied
        Dim UnsuppliedTroops As Int32 = 0

        For Each CO As Company In Companies.Values
            UnsuppliedTroops += CO.CountUnsuppliedTroops()
        Next

        Return UnsuppliedTroops
    End Function

    ''' <summary>
    ''' Uses the same formula as the regiment, (total − missing) × 5000, but only over this
    ''' battalion's companies.
    ''' </summary>
    Public Function YearsOfBackPayDue() As Int64 'YearsOfBackPayDue
        Dim TotalTroops As Int64 = 0
        Dim MissingTroops As Int64 = 0

        For Each CO As Company In Companies.Values
            TotalTroops += CO.CountTotalTroops()
            MissingTroops += CO.CountMissingTroops()
        Next
        Return (TotalTroops - MissingTroops) * 5000
    End Function

    Public Function CountTotalTroops() As Int64 'TotalTroops
        Dim TotalTroops As Int32 = 0

        For Each CO As Company In Companies.Values
            TotalTroops += CO.CountTotalTroops()
        Next

        Return TotalTroops
    End Function

    Public Function CountMissingTroops() As Int64 'MissingTroops
        Dim MissingTroops As Int32 = 0

        For Each CO As Company In Companies.Values
            MissingTroops += CO.CountMissingTroops()
        Next

        Return MissingTroops
    End Function

    ''' <summary>
    ''' Adds the months of every lance under this battalion's companies.
    ''' </summary>
    Public Function MonthsWithoutMissing() As Int64 ' MonthsWithoutMissing
        Dim Months As Int32 = 0

        For Each CO As Company In Companies.Values
            Months += CO.MonthsWithoutMissing()
        Next

        Return Months
    End Function

    Public Function ContractRateMod() As Single 'ContractRateMod
        Dim Mod1 As Single = 0

        For Each CO As Company In Companies.Values
            Mod1 += CO.ContractRateMod()
        Next

        Return Mod1
    End Function

    Public Function CapTechRateMod() As Single 'CapTechRateMod
        Dim Mod1 As Single = 0

        For Each CO As Company In Companies.Values
            Mod1 += CO.CapTechRateMod()
        Next

        Return Mod1
    End Function

    Public Function SalRateMod() As Single 'SalRateMod
        Dim Mod1 As Single = 0

        For Each CO As Company In Companies.Values
            Mod1 += CO.SalRateMod()
        Next

        Return Mod1
    End Function

    Public Function GetTotalSL() As Int64 'TotalSL
        Dim TotalSL As Int32 = 0

        For Each CO As Company In Companies.Values
            TotalSL += CO.GetTotalSL()
        Next

        Return TotalSL
    End Function

    Public Function GetTotalCP() As Int32 'TotalCP
        Dim TotalCP As Int64 = 0

        For Each CO As Company In Companies.Values
            TotalCP += CO.GetTotalCP()
        Next

        Return TotalCP
    End Function

    Public Function RepRateMod() As Single 'RepRateMod
        Dim Mod1 As Single = 0

        For Each CO As Company In Companies.Values
            Mod1 += CO.RepRateMod()
        Next

        Return Mod1
    End Function

    Public Function NumTargetCategory(ByVal Category) As Int32 ' NumTargetCategory
        Dim NumTargets As Int32 = 0

        For Each CO As Company In Companies.Values
            NumTargets += CO.NumTargetCategory(Category)
        Next

        Return NumTargets
    End Function

    Public Function NumUnitsCommand(Optional ByVal CommandOnly As Boolean = False) As Int32 'NumUnitsCommand
        Dim NumUnits As Int32 = 0

        For Each CO As Company In Companies.Values
            NumUnits += CO.NumUnitsCommand(CommandOnly)
        Next

        Return NumUnits
    End Function

    ''' <summary>
    ''' Category is passed through untouched; the at-least comparison happens only in Lance.
    ''' </summary>
    Public Function NumLeastTargetCat(ByVal Category) As Int32 ' NumCurrLeastTargetCat
        Dim NumTargets As Single = 0

        For Each CO As Company In Companies.Values
            NumTargets += CO.NumLeastTargetCat(Category)
        Next

        Return NumTargets
    End Function
#End Region

End Class

''' <summary>
''' Lowest container level. Its loops read lance fields through Lance's accessor methods.
''' </summary>
Public Class Company : Inherits UnitBase
    ''' <summary>
    ''' Keyed by string; the same key rules as the other levels apply.
    ''' </summary>
    Public Lances As New Dictionary(Of String, Lance)

    Public Sub New(ByVal UnitName As String)
        Name = UnitName 'new board gives us the name
    End Sub

    Public Function CountMechs() As Single
        Dim NumMechs As Single = 0

        ' The loop variable has the same name as the class Lance. Inside the loop, calls on Lance
        ' go to the current item.
        For Each Lance As Lance In Lances.Values
            NumMechs += Lance.CountMechs()
        Next

        Return NumMechs
    End Function

    Public Function CountVees() As Single
        Dim NumVees As Single = 0

        For Each Lance As Lance In Lances.Values
            NumVees += Lance.CountVees()
        Next

        Return NumVees
    End Function

    ''' <summary>
    ''' Forwards the shared list to each lance, which appends its mechs in list order.
    ''' </summary>
    Public Sub CollectMechs(ByRef Units)
        For Each Lance As Lance In Lances.Values
            Lance.CollectMechs(Units)
        Next
    End Sub

    Public Sub CollectVees(ByRef Units)
        For Each Lance As Lance In Lances.Values
            Lance.CollectVees(Units)
        Next
    End Sub

#Region "Morale & Support"
    Public Function CountUnpaidTroops() As Int64 'UnpaidTroops
        Dim UnpaidTroops As Int32 = 0

        For Each Lance As Lance In Lances.Values
            UnpaidTroops += Lance.CountUnpaidTroops()
        Next

        Return UnpaidTroops
    End Function

    Public Function CountUnsuppliedTroops() As Int64 'Unsupplied
        Dim UnsuppliedTroops As Int32 = 0

        For Each Lance As Lance In Lances.Values
            UnsuppliedTroops += Lance.CountUnsuppliedTroops()
        Next

        Return UnsuppliedTroops
    End Function

    ''' <summary>
    ''' CountTotalTroops and CountMissingTroops are called without parentheses, which VB allows for
    ''' parameterless functions. A company with lances of 4 and 4 troops and 1 missing gives (8 − 1)
    ''' × 5000 = 35000.
    ''' </summary>
    Public Function YearsOfBackPayDue() As Int64 'YearsOfBackPayDue
        Dim TotalTroops As Int64 = 0
        Dim MissingTroops As Int64 = 0

        For Each Lance As Lance In Lances.Values
            TotalTroops += Lance.CountTotalTroops
            MissingTroops += Lance.CountMissingTroops
        Next
        Return (TotalTroops - MissingTroops) * 5000
    End Function

    Public Function CountTotalTroops() As Int64 'TotalTroops
        Dim TotalTroops As Int32 = 0

        For Each Lance As Lance In Lances.Values
            TotalTroops += Lance.CountTotalTroops
        Next

        Return TotalTroops
    End Function

    Public Function CountMissingTroops() As Int64 ' MissingTroops
        Dim MissingTroops As Int32 = 0

        For Each Lance As Lance In Lances.Values
            MissingTroops += Lance.CountMissingTroops
        Next

        Return MissingTroops
    End Function

    ''' <summary>
    ''' Adds each lance's MonthsNoneMissing field.
    ''' </summary>
    Public Function MonthsWithoutMissing() As Int64 ' MonthsWithoutMissing
        Dim Months As Int32 = 0

        For Each Lance As Lance In Lances.Values
            Months += Lance.MonthsWithoutMissing
        Next

        Return Months
    End Function

    Public Function ContractRateMod() As Single 'ContractRateMod
        Dim Mod1 As Single = 0

        For Each Lance As Lance In Lances.Values
            Mod1 += Lance.ContractRateMod
        Next

        Return Mod1
    End Function

    Public Function CapTechRateMod() As Single 'CapTechRateMod
        Dim Mod1 As Single = 0

        For Each Lance As Lance In Lances.Values
            Mod1 += Lance.CapTechRateMod
        Next

        Return Mod1
    End Function

    Public Function SalRateMod() As Single 'SalRateMod
        Dim Mod1 As Single = 0

        For Each Lance As Lance In Lances.Values
            Mod1 += Lance.SalRateMod
        Next

        Return Mod1
    End Function

    Public Function GetTotalSL() As Int64 'TotalSL
        Dim TotalSL As Int32 = 0

        For Each Lance As Lance In Lances.Values
            TotalSL += Lance.GetTotalSL
        Next

        Return TotalSL
    End Function

    Public Function GetTotalCP() As Int32 'TotalCP
        Dim TotalCP As Int64 = 0

        For Each Lance As Lance In Lances.Values
            TotalCP += Lance.GetTotalCP
        Next

        Return TotalCP
    End Function

    Public Function RepRateMod() As Single 'RepRateMod
        Dim Mod1 As Single = 0

        For Each Lance As Lance In Lances.Values
            Mod1 += Lance.RepRateMod
        Next

        Return Mod1
    End Function

    Public Function NumTargetCategory(ByVal Category) As Int32 ' NumTargetCategory
        Dim NumTargets As Int32 = 0

        For Each Lance As Lance In Lances.Values
            NumTargets += Lance.NumTargetCategory(Category)
        Next

        Return NumTargets
    End Function

    Public Function NumUnitsCommand(Optional ByVal CommandOnly As Boolean = False) As Int32 'NumUnitsCommand
        Dim NumUnits As Int32 = 0

        For Each Lance As Lance In Lances.Values
            NumUnits += Lance.NumUnitsCommand(CommandOnly)
        Next

        Return NumUnits
    End Function

    ''' <summary>
    ''' Passes Category through to each lance and sums the returned counts.
    ''' </summary>
    Public Function NumLeastTargetCat(ByVal Category) As Int32 ' NumCurrLeastTargetCat
        Dim NumTargets As Single = 0

        For Each Lance As Lance In Lances.Values
            NumTargets += Lance.NumLeastTargetCat(Category)
        Next

        Return NumTargets
    End Function
#End Region

End Class

''' <summary>
''' The leaf of the tree. It holds its own mechs and vehicles (any objects, such as names) and its
''' own figures, which start at zero like the counters of UnitBase.
''' </summary>
Public Class Lance : Inherits UnitBase
    ''' <summary>
    ''' Items are stored as Object. The counting methods use only Count, so each added item counts
    ''' as one unit, whatever it is.
    ''' </summary>
    Public Mechs As New List(Of Object)
    Public Vees As New List(Of Object)
    ''' <summary>
    ''' Read only by NumUnitsCommand, and only when CommandOnly is True.
    ''' </summary>
    Public IsCommand As Boolean = False
    ''' <summary>
    ''' Compared with a caller's Category: NumTargetCategory tests for equality, NumLeastTargetCat
    ''' for at least.
    ''' </summary>
    Public TargetCategory As Int32 = 0
    ''' <summary>
    ''' These public fields are the raw data every upper level sums, so a change here shows up in
    ''' the next roll-up call.
    ''' </summary>
    Public TotalTroops As Int32 = 0
    Public MissingTroops As Int32 = 0
    Public UnpaidTroops As Int32 = 0
    Public UnsuppliedTroops As Int32 = 0
    Public MonthsNoneMissing As Int32 = 0
    Public TotalSL As Int32 = 0
    Public TotalCP As Int32 = 0
    Public ContractMod As Single = 0
    Public CapTechMod As Single = 0
    Public SalMod As Single = 0
    Public RepMod As Single = 0

    Public Sub New(ByVal UnitName As String)
        Name = UnitName
    End Sub

    Public Function CountMechs() As Int32
        Return Mechs.Count
    End Function

    Public Function CountVees() As Int32
        Return Vees.Count
    End Function

    Public Sub CollectMechs(ByRef Units)
        For Each Mech In Mechs
            ' Adds each item to Units in list order; Units must expose Add, since it is
            ' late-bound.
            Units.Add(Mech)
        Next
    End Sub

    Public Sub CollectVees(ByRef Units)
        For Each Vee In Vees
            Units.Add(Vee)
        Next
    End Sub

#Region "Morale & Support"
    Public Function CountUnpaidTroops() As Int64
        Return UnpaidTroops
    End Function

    Public Function CountUnsuppliedTroops() As Int64
        Return UnsuppliedTroops
    End Function

    Public Function CountTotalTroops() As Int64
        Return TotalTroops
    End Function

    Public Function CountMissingTroops() As Int64
        Return MissingTroops
    End Function

    Public Function MonthsWithoutMissing() As Int64
        Return MonthsNoneMissing
    End Function

    Public Function ContractRateMod() As Single
        Return ContractMod
    End Function

    Public Function CapTechRateMod() As Single
        Return CapTechMod
    End Function

    Public Function SalRateMod() As Single
        Return SalMod
    End Function

    Public Function GetTotalSL() As Int64
        Return TotalSL
    End Function

    Public Function GetTotalCP() As Int32
        Return TotalCP
    End Function

    Public Function RepRateMod() As Single
        Return RepMod
    End Function

    Public Function NumTargetCategory(ByVal Category) As Int32
        ' Example: TargetCategory 2 with 3 mechs and 1 vee gives 4 for Category 2 and 0 for
        ' Category 1 or 3.
        Return If(TargetCategory = Category, Mechs.Count + Vees.Count, 0)
    End Function

    ''' <summary>
    ''' With CommandOnly, only a command lance counts its units.
    ''' </summary>
    Public Function NumUnitsCommand(Optional ByVal CommandOnly As Boolean = False) As Int32
        ' Example: a non-command lance with 4 units gives 4 when CommandOnly is False and 0 when
        ' it is True; a command lance gives 4 either way.
        Return If(CommandOnly AndAlso Not IsCommand, 0, Mechs.Count + Vees.Count)
    End Function

    Public Function NumLeastTargetCat(ByVal Category) As Int32
        ' Example: TargetCategory 2 with 4 units gives 4 for Category 1 or 2 and 0 for Category 3.
        Return If(TargetCategory >= Category, Mechs.Count + Vees.Count, 0)
    End Function
#End Region

End Class

End Namespace
