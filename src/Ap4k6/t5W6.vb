Namespace Ap4k6
''' <summary>
''' The state of a squad. A new squad is Active.
''' </summary>
Public Enum eSquadState
    Active
    Inactive
End Enum

''' <summary>
''' A squad of an Fs4c unit, which reads these figures and calls these methods by late binding.
''' </summary>
Public Class t5W6
    Public SquadType
    Public State As eSquadState = eSquadState.Active
    Public SquadCount As Int32 = 0
    Public PersonnelPerSquad As Int32 = 0
    Public CapacityTons As Single = 0
    Public TonsUsed As Single = 0
    Public Dropship_Count As Single = 0
    Public Jumpship_Count As Single = 0
    Public Reputation As Int32 = 0
    Public Cost As Int32 = 0
    Public Support_Required As Int32 = 0
    Public Support_Generated As Int32 = 0
    Public Salary As Int32 = 0
    Public Aerospace As Single = 0
    Public Combat As Single = 0
    Public Maneuver As Single = 0
    Public SupportSquads As Int32 = 0
    Public Morale As Single = 0

    ''' <summary>
    ''' Adds the tons this squad can carry to CU.
    ''' </summary>
    Public Sub Get_Capacity_Available(ByRef CU)
        CU += CapacityTons
    End Sub
    ''' <summary>
    ''' Adds the tons this squad takes up to CU.
    ''' </summary>
    Public Sub Get_Capacity_Used(ByRef CU)
        CU += TonsUsed
    End Sub
    Public Function CountUnitType(ByVal wantedType) As Int32
        Return If(SquadType = wantedType, SquadCount, 0)
    End Function
    Public Function CountByState(ByVal wantedState) As Int32
        Return If(State = wantedState, SquadCount, 0)
    End Function
    ''' <summary>
    ''' Personnel of all the squads; with Supply, only an Active squad counts.
    ''' </summary>
    Public Function Personnel(Optional ByVal Supply As Boolean = False) As Int32
        If Supply AndAlso State <> eSquadState.Active Then Return 0
        Return PersonnelPerSquad * SquadCount
    End Function
End Class
End Namespace
