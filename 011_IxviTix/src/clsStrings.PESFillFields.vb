' Builds the field catalogue for a Spanish-language inspection standard. One sub first sets the
' language and the template and catalog names for each record kind. It then sizes arrClsField and
' puts each section and inspection field object into a fixed slot, giving each one a key, caption,
' length and type tag. The field objects and the P_ and SI_ settings it writes are members of
' clsStrings, so code that reads arrClsField or these settings relies on this sub having run
' first. Option Explicit On makes any undeclared name in the file a compile error.
Option Explicit On

Partial Public Class clsStrings
#Region "Field declarations"


    'Please keep in mind that these fields do not appear with the same order they are in the 
    'excel file. They are ordered in this class like in the pdf file (General)

    'Street section fields
    'Inspection fields

#End Region 'Field declarations

#Region "File reference declarations"


#End Region 'File reference declarations

#Region "Subroutines for Standards"

    ''' <summary>
    ''' Every value is a literal and nothing is read, so calling the sub again reassigns the same
    ''' settings. Because the ReDim below starts a fresh array, anything placed in arrClsField
    ''' before the call is discarded.
    ''' </summary>
    Public Sub PES_fillFields()
        '=========================================================================================================================================================
        'Start PES_fillFields
        'File path: Scandata
        'Parameters: no parameters
        'Description: This sub is the data storage for our standard, they are not dumb, now if this data is saved in a database or this sub
        'contain only
        'hardcoding, your choice. 
        'Return: -
        '=========================================================================================================================================================

        P_Language = "Spain"

        'Catalog file to read _svg. catalog
        P_DefTemplateSection = "pacp_4_4_espanol"
        ' Section and satellite records share the same template name and the same .mdb catalog
        ' file, so a change to one of these pairs usually has to be repeated in the other.
        P_DefCatalogSection = "obs_pacp_espanol.mdb"
        'Catalog file to read _sat. catalog
        P_DefTemplateSat = "pacp_4_4_espanol"
        P_DefCatalogSat = "obs_pacp_espanol.mdb"
        'Catalog file to read _mh. catalog
        P_DefTemplateMH = "pacp_4_4_espanol"
        ' Manhole records keep the shared template name but read a different catalog file. The
        ' inspection settings that follow reuse the section catalog file, and the inspection
        ' template is that file name without its .mdb extension.
        P_DefCatalogMH = "MH.mdb"

        'Inspection catalog file
        SI_CatName = "obs_pacp_espanol.mdb"
        'Inspection catalog file
        SI_InspTemplate = "obs_pacp_espanol"


        ' ReDim with an upper bound of 44 creates 45 slots, indices 0 to 44, without Preserve. The
        ' assignments below fill indices 0 through 42, so slots 43 and 44 stay Nothing, and any
        ' loop over the whole array has to allow for empty entries.
        ReDim arrClsField(44)

        '0
        arrClsField(0) = S_City
        ' Each block follows the same pattern: store the member at its index, then set Key to the
        ' member's own name, plus Caption, Length and a Type tag. The tag is one of String, Int,
        ' Double, List, Date or Time. Indices 0 to 25 hold S_ section fields and 26 to 42 hold SI_
        ' inspection fields.
        S_City.Key = "S_City"
        S_City.Caption = "Lugar/Ciudad"
        S_City.Length = 50
        S_City.Type = "String"
        '1
        arrClsField(1) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Calle"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"
        '2
        arrClsField(2) = S_Catchment
        S_Catchment.Key = "S_Catchment"
        S_Catchment.Caption = "Catchment"
        S_Catchment.Length = 10
        S_Catchment.Type = "String"
        '3
        arrClsField(3) = S_Division
        S_Division.Key = "S_Division"
        S_Division.Caption = "Division"
        S_Division.Length = 1
        S_Division.Type = "Int"
        '4
        arrClsField(4) = S_Spare1
        ' S_Spare1 keeps its spare key while its caption reads District. S_Spare2 to S_Spare5
        ' carry depth and cover captions in the same way, so code that looks fields up by Key sees
        ' the spare names, not the captions.
        S_Spare1.Key = "S_Spare1"
        S_Spare1.Caption = "District"
        S_Spare1.Length = 3
        S_Spare1.Type = "String"
        '5
        arrClsField(5) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Use"
        S_SectionUse.Length = 1
        S_SectionUse.Type = "List"
        '6
        arrClsField(6) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Diámetro [mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"
        '7
        arrClsField(7) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Anchura [mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"
        '8
        arrClsField(8) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Pozo initio"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"
        '9
        arrClsField(9) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Forma"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"
        '10
        arrClsField(10) = S_Spare2
        ' Start and end values are mirrored. The start node at 8 is followed, after shape at 9, by
        ' its depth, cover and invert at 10 to 12. The end node at 13 is followed by the same
        ' three at 14 to 16, with identical Length and Type settings.
        S_Spare2.Key = "S_Spare2"
        S_Spare2.Caption = "US MH Depth [m]"
        S_Spare2.Length = 4
        S_Spare2.Type = "Double"
        '11
        arrClsField(11) = S_Spare3
        S_Spare3.Key = "S_Spare3"
        S_Spare3.Caption = "US cover [m]"
        S_Spare3.Length = 5
        S_Spare3.Type = "Double"
        '12
        arrClsField(12) = S_StartInvertAlt
        S_StartInvertAlt.Key = "S_StartInvertAlt"
        S_StartInvertAlt.Caption = "US Invert [m]"
        S_StartInvertAlt.Length = 5
        S_StartInvertAlt.Type = "Double"
        '13
        arrClsField(13) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Pozo final"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"
        '14
        arrClsField(14) = S_Spare4
        S_Spare4.Key = "S_Spare4"
        S_Spare4.Caption = "DS MH Depth [m]"
        S_Spare4.Length = 4
        S_Spare4.Type = "Double"
        '15
        arrClsField(15) = S_Spare5
        S_Spare5.Key = "S_Spare5"
        S_Spare5.Caption = "DS Cover [m]"
        S_Spare5.Length = 5
        S_Spare5.Type = "Double"
        '16
        arrClsField(16) = S_EndInvertAlt
        S_EndInvertAlt.Key = "S_EndInvertAlt"
        S_EndInvertAlt.Caption = "DS Invert [m]"
        S_EndInvertAlt.Length = 5
        S_EndInvertAlt.Type = "Double"
        '17
        arrClsField(17) = S_PLR
        S_PLR.Key = "S_PLR"
        S_PLR.Caption = "PLR"
        S_PLR.Length = 11
        S_PLR.Type = "String"
        '18
        arrClsField(18) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Material"
        S_PipeMaterial.Length = 3
        ' Material and lining are List fields with Length 3, while the other List fields in this
        ' sub use Length 1.
        S_PipeMaterial.Type = "List"
        '19
        arrClsField(19) = S_Lining
        S_Lining.Key = "S_Lining"
        S_Lining.Caption = "Lining"
        S_Lining.Length = 3
        S_Lining.Type = "List"
        '20
        arrClsField(20) = S_PipeLength
        S_PipeLength.Key = "S_PipeLength"
        S_PipeLength.Caption = "Pipe Length [m]"
        S_PipeLength.Length = 2
        ' Pipe length is an Int with Length 2, whereas section length at index 21 is a Double with
        ' Length 4. The two are separate fields and are not derived from each other here.
        S_PipeLength.Type = "Int" 'New 20021207
        '21
        arrClsField(21) = S_SectionLength
        S_SectionLength.Key = "S_SectionLength"
        S_SectionLength.Caption = "Sectionlength [m]"
        S_SectionLength.Length = 4
        S_SectionLength.Type = "Double"
        '22
        arrClsField(22) = S_YearLayedText
        S_YearLayedText.Key = "S_YearLayedText"
        S_YearLayedText.Caption = "Year laid"
        S_YearLayedText.Length = 4
        S_YearLayedText.Type = "Int"
        '23
        arrClsField(23) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Sewer Category"
        S_SectionType.Length = 1
        S_SectionType.Type = "List"
        '24
        arrClsField(24) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Lugar 2"
        S_Location.Length = 1
        S_Location.Type = "List"
        '25
        arrClsField(25) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Seccíon"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        '26
        arrClsField(26) = SI_InspName
        ' Index 26 begins the inspection fields, whose SI_ prefix matches the SI_CatName and
        ' SI_InspTemplate settings made above.
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"
        '27
        arrClsField(27) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Dir. Insp."
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"
        '28
        arrClsField(28) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operador"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        '29
        arrClsField(29) = SI_ContractNumber
        SI_ContractNumber.Key = "SI_ContractNumber"
        SI_ContractNumber.Caption = "Contract #"
        SI_ContractNumber.Length = 8
        SI_ContractNumber.Type = "String"
        '30
        arrClsField(30) = SI_JobNumber
        SI_JobNumber.Key = "SI_JobNumber"
        SI_JobNumber.Caption = "Job #"
        SI_JobNumber.Length = 10
        SI_JobNumber.Type = "String"
        '31
        arrClsField(31) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Fecha"
        SI_InspDate.Length = 6
        ' Index 31 is the only field tagged Date and index 32 the only one tagged Time, so code
        ' that treats these tags specially touches just these two entries.
        SI_InspDate.Type = "Date"    'New 20021207
        '32
        arrClsField(32) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Hora"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"
        '33
        arrClsField(33) = SI_VCRNumber1
        SI_VCRNumber1.Key = "SI_VCRNumber1"
        SI_VCRNumber1.Caption = "Tape #"
        SI_VCRNumber1.Length = 5
        SI_VCRNumber1.Type = "Int"    'New 20021207
        '34
        arrClsField(34) = SI_Present
        SI_Present.Key = "SI_Present"
        SI_Present.Caption = "Present"
        SI_Present.Length = 100
        SI_Present.Type = "String"

        '35
        arrClsField(35) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Purpose"
        SI_ReasonOfInspection.Length = 1
        SI_ReasonOfInspection.Type = "List"

        '36
        arrClsField(36) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Pre-Cleaned (Y/N)"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        '37
        arrClsField(37) = SI_Weather
        SI_Weather.Key = "SI_Weather"
        SI_Weather.Caption = "Weather"
        SI_Weather.Length = 1
        SI_Weather.Type = "List"

        '38
        arrClsField(38) = SI_Vehicle
        SI_Vehicle.Key = "SI_Vehicle"
        SI_Vehicle.Caption = "Vehicle"
        ' Present, vehicle and camera are free String fields with Length 100. The camera's Length
        ' is written as a quoted value, and since Option Strict is not switched on in this file,
        ' Visual Basic converts it implicitly if the property's type requires it.
        SI_Vehicle.Length = 100
        SI_Vehicle.Type = "String"
        '39
        arrClsField(39) = SI_Camera
        SI_Camera.Key = "SI_Camera"
        SI_Camera.Caption = "Camera"
        SI_Camera.Length = "100"
        SI_Camera.Type = "String"
        '40
        arrClsField(40) = SI_Preset
        SI_Preset.Key = "SI_Preset"
        SI_Preset.Caption = "Preset"
        SI_Preset.Length = 6
        ' Preset and inspected length are both Double fields with Length 6.
        SI_Preset.Type = "Double"
        '41
        arrClsField(41) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspected Length"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"
        '42
        arrClsField(42) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "observation general"
        SI_Memo.Length = 500
        ' SI_Memo at index 42 is the last slot assigned and has the largest Length in the list,
        ' 500.
        SI_Memo.Type = "String"
    End Sub
#End Region 'Subroutines for Standards
End Class
