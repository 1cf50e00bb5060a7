Namespace Ap4k6
''' <summary>
''' Describes a unit made up of squads.
''' </summary>
Public Class Fs4c
    Inherits Units.UnitBase

#Region "Properties"
    ''' <summary>
    ''' Squads are keyed by name, so adding a second squad under an existing name throws
    ''' ArgumentException. With no squads, every total below is zero.
    ''' </summary>
    Public Squads As New Dictionary(Of String, t5W6)
    Public Property eSquadState As eSquadState
#End Region

#Region "Methods"
    Public Sub New(ByVal UnitName As String)
        Name = UnitName
    End Sub
    ''' <summary>
    ''' Number of dropships in the unit.
    ''' </summary>
    Public Function f3YC() As Single
        Dim dropships As Single = 0.0
        ' The squad is typed as Object, so its members are resolved at run time by late binding. A
        ' squad lacking a member fails only when that total is requested.
        For Each squad As Object In Squads.Values
            dropships += squad.Dropship_Count
        Next
        Return dropships
    End Function
    ''' <summary>
    ''' Number of jumpships in the unit
    ''' </summary>
    Public Function Hw8c() As Single
        Dim jumpships As Single = 0.0
        For Each squad As Object In Squads.Values
            jumpships += squad.Jumpship_Count
        Next
        Return jumpships
    End Function
    ''' <summary>
    ''' The capacity available in the unit in tons.
    ''' </summary>
    Public Sub z2S0(ByRef CU)
        ' The same CU reference is handed to every squad in turn, so each squad sees whatever the
        ' squads before it left in CU.
        For Each squad As Object In Squads.Values
            squad.Get_Capacity_Available(CU)
        Next
    End Sub
    ''' <summary>
    ''' The Capacity used in the unit in tons.
    ''' </summary>
    Public Sub Mc69(ByRef CU)
        For Each squad As Object In Squads.Values
            squad.Get_Capacity_Used(CU)
        Next
    End Sub
    ''' <summary>
    ''' Sum of the reputation of the squads in the unit.
    ''' </summary>
    Public Function z8H1() As Long
        ' The running total is an Integer, so a sum past the Integer range overflows here, even
        ' though the function returns Long.
        Dim reputation As Integer = 0
        For Each squad As Object In Squads.Values
            reputation += squad.Reputation
        Next
        Return reputation
    End Function
    ''' <summary>
    ''' Sum of the cost of the squads in the unit.
    ''' </summary>
    Public Function Ak2d() As Long
        Dim cost As Integer = 0
        For Each squad As Object In Squads.Values
            cost += squad.Cost
        Next
        Return cost
    End Function
    ''' <summary>
    ''' Returns unit Overdraw between Support Units required and Support units generated.
    ''' </summary>
    Public Function Ny7b() As Long
        Dim required As Long = 0
        Dim generated As Long = 0
        For Each squad As Object In Squads.Values
            ' This counts every squad whatever its state, unlike the active-only totals below.
            required += squad.Support_Required
            generated += squad.Support_Generated
        Next
        ' Each support unit of shortfall is priced at 5000. For example, required 7 and generated
        ' 4 gives 3 * 5000 = 15000; a surplus gives a negative result.
        Return (required - generated) * 5000
    End Function
    ''' <summary>
    ''' The number of Support squads required by squads in the active state.
    ''' </summary>
    Public Function Tm86() As Long
        Dim supportRequired As Integer = 0
        For Each squad As Object In Squads.Values
            ' Squads in any state other than Active add nothing to the total.
            If squad.State = eSquadState.Active Then
                supportRequired += squad.Support_Required
            End If
        Next
        Return supportRequired
    End Function
    ''' <summary>
    ''' The number of Support squads provided by squads in the active state.
    ''' </summary>
    Public Function Wg71() As Long
        Dim supportGenerated As Integer = 0
        For Each squad As Object In Squads.Values
            If squad.State = eSquadState.Active Then
                supportGenerated += squad.Support_Generated
            End If
        Next
        Return supportGenerated
    End Function
    ''' <summary>
    ''' Sum of the salary of the squads in the unit.
    ''' </summary>
    Public Function Mq8w() As Long
        Dim salary As Integer = 0
        For Each squad As Object In Squads.Values
            salary += squad.Salary
        Next
        Return salary
    End Function
    ''' <summary>
    ''' Sum of the aerospace values of the squads in the unit.
    ''' </summary>
    Public Function p5A2() As Single
        Dim aerospace As Single = 0.0
        For Each squad As Object In Squads.Values
            aerospace += squad.Aerospace
        Next
        Return aerospace
    End Function
    ''' <summary>
    ''' Sum of the combat values of the squads in the unit.
    ''' </summary>
    Public Function a9WA() As Single
        Dim combat As Single = 0.0
        For Each squad As Object In Squads.Values
            combat += squad.Combat
        Next
        Return combat
    End Function
    ''' <summary>
    ''' Sum of the maneuver scores of the squads in the unit.
    ''' </summary>
    Public Function w4G9() As Single
        Dim maneuver As Single = 0.0
        For Each squad As Object In Squads.Values
            maneuver += squad.Maneuver
        Next
        Return maneuver
    End Function
    ''' <summary>
    ''' Counts the number of SupportSquads.
    ''' </summary>
    Public Function Me7t() As Long
        Dim supportSquadTotal As Integer = 0
        For Each squad As Object In Squads.Values
            supportSquadTotal += squad.SupportSquads
        Next
        Return supportSquadTotal
    End Function
    ''' <summary>
    ''' This is the count of the number of Squads in the unit.
    ''' </summary>
    Public Function Lg28() As Integer
        ' The total is kept as Long but narrowed to Integer on return, so a sum beyond the Integer
        ' range overflows at the return.
        Dim squadTotal As Long = 0
        For Each squad As Object In Squads.Values
            squadTotal += squad.SquadCount
        Next
        Return squadTotal
    End Function
    ''' <summary>
    ''' Sum of the morale ratings of the squads in the unit.
    ''' </summary>
    Public Function c4SQ() As Single
        Dim morale As Single = 0
        For Each squad As Object In Squads.Values
            morale += squad.Morale
        Next
        Return morale
    End Function
    ''' <summary>
    ''' Counts the number of units of a specific type in the unit.
    ''' </summary>
    ''' <param name="squadType">The type to count.</param>
    Public Function k9ZF(ByVal squadType) As Integer
        Dim typeCount As Integer = 0
        For Each squad As Object In Squads.Values
            typeCount += squad.CountUnitType(squadType)
        Next
        Return typeCount
    End Function
    ''' <summary>
    ''' Counts the number of personnel in all the squads of this unit.
    ''' </summary>
    Public Function Dx0w(Optional ByVal Supply As Boolean = False) As Integer
        Dim personnelTotal As Integer = 0
        For Each squad As Object In Squads.Values
            personnelTotal += squad.Personnel(Supply)
        Next
        Return personnelTotal
    End Function
    ''' <summary>
    ''' Counts the number of squads with a specific state.
    ''' </summary>
    Public Function Td53(ByVal state) As Integer
        ' The Single total is converted to Integer on return, rounding to the nearest value with
        ' ties going to even.
        Dim stateCount As Single = 0.0
        For Each squad As Object In Squads.Values
            stateCount += squad.CountByState(state)
        Next
        Return stateCount
    End Function
#End Region
End Class
End Namespace
