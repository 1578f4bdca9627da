' Holds shared state as public fields: five OleDb commands, two groups of clsField objects
' prefixed S_ and SI_, and a set of plain string settings. Every field is created by its
' declaration initializer, so either constructor produces the same state and callers can read or
' assign any member right after construction. Nothing here runs a query or fills a value; other
' code must set the commands and fields. A small companion type below holds an array of SortedList
' objects.
Partial Public Class clsStrings


    ''' <summary>
    ''' Each command is built with the parameterless constructor, so it has no connection and empty
    ''' command text until a caller assigns both before executing.
    ''' </summary>
    Public myOleDbSelectCommand25 As New OleDb.OleDbCommand
    Public myOleDbSelectCommand As New OleDb.OleDbCommand
    Public myOleDbSelectCommand2 As New OleDb.OleDbCommand
    Public myOleDbSelectCommand3 As New OleDb.OleDbCommand
    Public myOleDbSelectCommandInspectionGrid As New OleDb.OleDbCommand


    ''' <summary>
    ''' Declaring these with New makes each field non-null from construction, so callers can use its
    ''' members without creating it first.
    ''' </summary>
    Public S_City As New clsField
    Public S_Type As New clsField
    Public S_StartStreet As New clsField
    Public S_Catchment As New clsField
    Public S_Division As New clsField
    Public S_Spare1 As New clsField
    Public S_SectionUse As New clsField
    Public S_PipeDia As New clsField
    Public S_PipeWidth As New clsField
    Public S_PipeShape As New clsField
    Public S_StartNode As New clsField
    Public S_StartNodeType As New clsField
    Public S_EndNodeType As New clsField
    Public S_Spare2 As New clsField
    Public S_Spare3 As New clsField
    Public S_StartInvertAlt As New clsField
    Public S_EndNode As New clsField
    Public S_Spare4 As New clsField
    Public S_Spare5 As New clsField
    Public S_EndInvertAlt As New clsField
    Public S_PLR As New clsField
    Public S_PipeMaterial As New clsField
    Public S_Lining As New clsField
    Public S_PipeLength As New clsField
    Public S_SectionLength As New clsField
    Public S_YearLayedText As New clsField
    Public S_SectionType As New clsField
    Public S_Location As New clsField
    Public S_LocationDetails As New clsField
    Public S_Sectionname As New clsField
    Public S_LiningMethod As New clsField
    Public S_Situation As New clsField
    Public S_Zone As New clsField
    Public S_SectionFlow As New clsField
    Public S_System As New clsField
    Public S_LocationCode As New clsField
    Public S_MHInfo1 As New clsField
    Public S_Memo As New clsField

    ''' <summary>
    ''' The SI_ group is initialized the same way, each one created by its declaration.
    ''' </summary>
    Public SI_InspName As New clsField
    Public SI_WaterDrainage As New clsField
    Public SI_InspectionDir As New clsField
    Public SI_Operator As New clsField
    Public SI_ContractNumber As New clsField
    Public SI_JobNumber As New clsField
    Public SI_InspDate As New clsField
    Public SI_InspectionStartTime As New clsField
    Public SI_VCRNumber1 As New clsField
    Public SI_Present As New clsField
    Public SI_ReasonOfInspection As New clsField
    Public SI_Cleaned As New clsField
    Public SI_Weather As New clsField
    Public SI_Vehicle As New clsField
    Public SI_Camera As New clsField
    Public SI_Preset As New clsField
    Public SI_InspectedLength As New clsField
    Public SI_Memo As New clsField
    Public SI_Spare3 As New clsField
    Public SI_Spare4 As New clsField
    Public SI_TapeLocation As New clsField
    Public SI_MediaNumber1 As New clsField
    Public SI_AxialRef As New clsField
    Public SI_AddInfo As New clsField
    Public SI_Spare9 As New clsField
    Public SI_Material As New clsField
    Public SI_Spare8 As New clsField
    Public SI_InspMethod As New clsField
    Public SI_InUse As New clsField
    Public SI_RapportNumber As New clsField
    Public SI_Spare2 As New clsField
    Public SI_Dimension As New clsField

    ''' <summary>
    ''' These start as empty strings rather than Nothing, so they can be concatenated or compared
    ''' before any assignment without a null check.
    ''' </summary>
    Public P_Language As String = ""
    Public P_DefTemplateSection As String = ""
    Public P_DefCatalogSection As String = ""
    Public P_DefTemplateSat As String = ""
    Public P_DefCatalogSat As String = ""
    Public P_DefTemplateMH As String = ""
    Public P_DefCatalogMH As String = ""
    Public SI_CatName As String = ""
    Public SI_InspTemplate As String = ""


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Field initializers run before this body, so the instance ends up in the same state as with
    ''' the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal standard As String)

    End Sub

End Class

Public Class clsTempFilesContainer
    ''' <summary>
    ''' Declared without bounds, the array is Nothing until a caller assigns or ReDims it, and any
    ''' new slots hold Nothing until filled.
    ''' </summary>
    Public sl() As SortedList
End Class
