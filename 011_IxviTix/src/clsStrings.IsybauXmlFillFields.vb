' Builds the field layout used when generating ISYBAU XML data. The routine first picks the
' language, templates and catalog files for one of two standards. The "DECH" standard uses EN
' 13508 and any other value uses Isybau_2006_XML with DWA-M 149-2. It then sizes arrClsField for
' that standard and fills it slot by slot, setting each stored field's Key, Caption, Length and
' Type. Slots 0 to 17 hold section fields and slots from 18 on hold inspection fields.
' Form1.Standard is read several times, so it must not change during the call or the array size
' and filled slots would disagree.
Partial Public Class clsStrings
  '========== declare names from S_Inspection table


  '======== define names from SP_Inspection

  '------ parameter for generating ISYBAU XML data


	Public Sub ISYBAU_XMLfillFields()
		' Only the exact value "DECH" selects the EN 13508 settings, and any other value,
		' including an empty one, falls through to the Isybau/DWA-M 149-2 settings. SI_CatName and
		' SI_InspTemplate repeat the section catalog and template, so the inspection defaults
		' match the section defaults.
		If Form1.Standard = "DECH" Then
			P_Language = "Suisse_GE"
			P_DefTemplateSection = "EN_13508"
			P_DefCatalogSection = "obs_EN13508_Swiss.mdb"
			P_DefTemplateSat = "EN_13508"
			P_DefCatalogSat = "obs_EN13508_Swiss.mdb"
			P_DefTemplateMH = "EN_13508"
			P_DefCatalogMH = "OBS_SN_EN_13508_MH.mdb"
			SI_CatName = "obs_EN13508_Swiss.mdb"
			SI_InspTemplate = "EN_13508"
		Else
			P_Language = "Germany"
			P_DefTemplateSection = "Isybau_2006_XML"
			P_DefCatalogSection = "obs_DWA_M_149_2.mdb"
			P_DefTemplateSat = "Isybau_2006_XML"
			P_DefCatalogSat = "obs_DWA_M_149_2.mdb"
			P_DefTemplateMH = "Isybau_2006_XML"
			P_DefCatalogMH = "obs_MH_DWA_M_149_2.mdb"
			SI_CatName = "obs_DWA_M_149_2.mdb"
			SI_InspTemplate = "Isybau_2006_XML"
		End If

		' ReDim without Preserve discards any earlier contents, and its bound is the upper index.
		' So "DECH" gets 35 slots (0 to 34) and other standards get 33 (0 to 32). Writing slot 33
		' or 34 outside the "DECH" branch would throw an IndexOutOfRangeException.
		If Form1.Standard = "DECH" Then ReDim arrClsField(34) Else ReDim arrClsField(32)

    '--- for table tbl Section

    arrClsField(0) = S_Sectionname
    ' Each Key repeats the field's own member name, and Caption is the German heading for it.
    ' Length and Type give the size and kind of value, here 50 and "String".
    S_Sectionname.Key = "S_Sectionname"
    S_Sectionname.Caption = "Haltungsname"
    S_Sectionname.Length = 50
    S_Sectionname.Type = "String"

    arrClsField(1) = S_Type
    S_Type.Key = "S_Type"
    S_Type.Caption = "Leitungstyp"
    S_Type.Length = 1
    S_Type.Type = "String"

    arrClsField(2) = S_Location
    S_Location.Key = "S_Location"
    S_Location.Caption = "Ort"
    S_Location.Length = 1
    S_Location.Type = "String"


    arrClsField(3) = S_StartStreet
    S_StartStreet.Key = "S_StartStreet"
    S_StartStreet.Caption = "Strasse"
    S_StartStreet.Length = 50
    S_StartStreet.Type = "String"

    ' Slot 4 gets the upper manhole with identical settings under either standard, and slot 6
    ' below does the same for the lower manhole.
    If Form1.Standard = "DECH" Then
      arrClsField(4) = S_StartNode
      S_StartNode.Key = "S_StartNode"
      S_StartNode.Caption = "Schacht oben"
      S_StartNode.Length = 10
      S_StartNode.Type = "String"
    Else
      arrClsField(4) = S_StartNode
      S_StartNode.Key = "S_StartNode"
      S_StartNode.Caption = "Schacht oben"
      S_StartNode.Length = 10
      S_StartNode.Type = "String"
    End If
    arrClsField(5) = S_StartNodeType
    S_StartNodeType.Key = "S_StartNodeType"
    S_StartNodeType.Caption = "Schacht Oben Typ"
    S_StartNodeType.Length = 15
    S_StartNodeType.Type = "String"

    If Form1.Standard = "DECH" Then
      arrClsField(6) = S_EndNode
      S_EndNode.Key = "S_EndNode"
      S_EndNode.Caption = "Schacht unten"
      S_EndNode.Length = 10
      S_EndNode.Type = "String"
    Else
      arrClsField(6) = S_EndNode
      S_EndNode.Key = "S_EndNode"
      S_EndNode.Caption = "Schacht unten"
      S_EndNode.Length = 10
      S_EndNode.Type = "String"
    End If
    arrClsField(7) = S_EndNodeType
    S_EndNodeType.Key = "S_EndNodeType"
    S_EndNodeType.Caption = "Schacht Unten Typ"
    S_EndNodeType.Length = 15
    S_EndNodeType.Type = "String"


    ' S_Spare3 is a spare section column given the caption "Herkunft Profilmasse". It sits just
    ' before the profile height and width it refers to.
    arrClsField(8) = S_Spare3
    S_Spare3.Key = "S_Spare3"
    S_Spare3.Caption = "Herkunft Profilmasse"
    S_Spare3.Length = 30
    S_Spare3.Type = "String"

    arrClsField(9) = S_PipeDia
    S_PipeDia.Key = "S_PipeDia"
    S_PipeDia.Caption = "Profilhöhe[mm]"
    S_PipeDia.Length = 4
    S_PipeDia.Type = "Int"


    arrClsField(10) = S_PipeWidth
    S_PipeWidth.Key = "S_PipeWidth"
    S_PipeWidth.Caption = "Profilbreite[mm]"
    S_PipeWidth.Length = 4
    S_PipeWidth.Type = "Int"


    ' S_PipeShape is the first field typed "List". The others are S_PipeMaterial, S_Lining,
    ' SI_InspectionDir and SI_Cleaned.
    arrClsField(11) = S_PipeShape
    S_PipeShape.Key = "S_PipeShape"
    S_PipeShape.Caption = "Profilart"
    S_PipeShape.Length = 1
    S_PipeShape.Type = "List"



    arrClsField(12) = S_Spare4
    S_Spare4.Key = "S_Spare4"
    S_Spare4.Caption = "Herkunft Rohrwerkstoff"
    S_Spare4.Length = 40
    S_Spare4.Type = "String"


    arrClsField(13) = S_PipeMaterial
    S_PipeMaterial.Key = "S_PipeMaterial"
    S_PipeMaterial.Caption = "Rohrmaterial"
    S_PipeMaterial.Length = 30
    S_PipeMaterial.Type = "List"


    arrClsField(14) = S_Lining
    S_Lining.Key = "S_Lining"
    S_Lining.Caption = "Rohrinnenschutz"
    S_Lining.Length = 30
    S_Lining.Type = "List"


    arrClsField(15) = S_PipeLength
    S_PipeLength.Key = "S_PipeLength"
    S_PipeLength.Caption = "Regeleinzelrohrlänge[m]"
    S_PipeLength.Length = 2
		S_PipeLength.Type = "Int"


		arrClsField(16) = S_LiningMethod
		S_LiningMethod.Key = "S_LiningMethod"
		S_LiningMethod.Caption = "Auskleidung"
		S_LiningMethod.Length = 20
		S_LiningMethod.Type = "Int"


		arrClsField(17) = S_SectionType
		S_SectionType.Key = "S_SectionType"
		S_SectionType.Caption = "Kanalart"
		S_SectionType.Length = 20
		S_SectionType.Type = "String"


		'------------------------------------------- table SP_Inspection 

		arrClsField(18) = SI_InspName
		' From slot 18 onward the fields are inspection members with the SI_ prefix rather than
		' section members with the S_ prefix.
		SI_InspName.Key = "SI_InspName"
		SI_InspName.Caption = "Insp. #"
		SI_InspName.Length = 1
		SI_InspName.Type = "String"


    ' Slot 19 gets the inspection direction with the same settings under either standard.
    If Form1.Standard = "DECH" Then
      arrClsField(19) = SI_InspectionDir
      SI_InspectionDir.Key = "SI_InspectionDir"
      SI_InspectionDir.Caption = "Inspektionsrichtung"
      SI_InspectionDir.Length = 1
      SI_InspectionDir.Type = "List"

    Else
      arrClsField(19) = SI_InspectionDir
      SI_InspectionDir.Key = "SI_InspectionDir"
      SI_InspectionDir.Caption = "Inspektionsrichtung"
      SI_InspectionDir.Length = 1
      SI_InspectionDir.Type = "List"

    End If

    arrClsField(20) = SI_Operator
    SI_Operator.Key = "SI_Operator"
    SI_Operator.Caption = "Operator"
    SI_Operator.Length = 12
    SI_Operator.Type = "String"

    arrClsField(21) = SI_Cleaned
    SI_Cleaned.Key = "SI_Cleaned"
    SI_Cleaned.Caption = "Gereinigt (J/N)"
    SI_Cleaned.Length = 1
    SI_Cleaned.Type = "List"

    arrClsField(22) = SI_WaterDrainage
    SI_WaterDrainage.Key = "SI_WaterDrainage"
    SI_WaterDrainage.Caption = "Wasserhaltung"
    SI_WaterDrainage.Length = 60
    SI_WaterDrainage.Type = "String"


    ' These are the only fields typed "Date" and "Time", with lengths 6 and 4.
    arrClsField(23) = SI_InspDate
    SI_InspDate.Key = "SI_InspDate"
    SI_InspDate.Caption = "Datum"
    SI_InspDate.Length = 6
    SI_InspDate.Type = "Date"


    arrClsField(24) = SI_InspectionStartTime
    SI_InspectionStartTime.Key = "SI_InspectionStartTime"
    SI_InspectionStartTime.Caption = "Zeit"
    SI_InspectionStartTime.Length = 4
    SI_InspectionStartTime.Type = "Time"

    ' SI_Spare3 here and SI_Spare4 below are spare inspection columns captioned as inspection kind
    ' and video reference kind.
    arrClsField(25) = SI_Spare3
    SI_Spare3.Key = "SI_Spare3"
    SI_Spare3.Caption = "Inspektionsart"
    SI_Spare3.Length = 20
    SI_Spare3.Type = "String"

    arrClsField(26) = SI_InspectedLength
    SI_InspectedLength.Key = "SI_InspectedLength"
    SI_InspectedLength.Caption = "Inspektionslänge"
    SI_InspectedLength.Length = 6
    SI_InspectedLength.Type = "Double"


    ' The remark field and the three video fields that follow it all use length 500, the largest
    ' in the layout.
    arrClsField(27) = SI_Memo
    SI_Memo.Key = "SI_Memo"
    SI_Memo.Caption = "Bemerkung"
    SI_Memo.Length = 500
    SI_Memo.Type = "String"

    arrClsField(28) = SI_TapeLocation
    SI_TapeLocation.Key = "SI_TapeLocation"
    SI_TapeLocation.Caption = "Videomedium"
    SI_TapeLocation.Length = 500
    SI_TapeLocation.Type = "String"
    arrClsField(29) = SI_MediaNumber1
    SI_MediaNumber1.Key = "SI_MediaNumber1"
    SI_MediaNumber1.Caption = "Videoablageref."
    SI_MediaNumber1.Length = 500
    SI_MediaNumber1.Type = "String"
    arrClsField(30) = SI_AxialRef
    SI_AxialRef.Key = "SI_AxialRef"
    SI_AxialRef.Caption = "Bez. Punkt"
    SI_AxialRef.Length = 500
    SI_AxialRef.Type = "String"

    arrClsField(31) = SI_Spare4
    SI_Spare4.Key = "SI_Spare4"
    SI_Spare4.Caption = "Art der Videoreferenz"
    SI_Spare4.Length = 20
    SI_Spare4.Type = "String"

    ' Slot 32 is the last slot both standards share, and it is the upper bound for layouts that
    ' are not "DECH".
    arrClsField(32) = SI_ReasonOfInspection
    SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
    SI_ReasonOfInspection.Caption = "Inspektionszweck"
    SI_ReasonOfInspection.Length = 20
    SI_ReasonOfInspection.Type = "String"

    ' Weather and vehicle go into slots 33 and 34, which exist only because of the larger "DECH"
    ' ReDim. The empty Else leaves the 33-slot array unchanged.
    If Form1.Standard = "DECH" Then
      arrClsField(33) = SI_Weather
      SI_Weather.Key = "SI_Weather"
      SI_Weather.Caption = "Wetter"
      SI_Weather.Length = 20
      SI_Weather.Type = "String"
			arrClsField(34) = SI_Vehicle
			SI_Vehicle.Key = "SI_Vehicle"
			SI_Vehicle.Caption = "Fahrzeug"
			SI_Vehicle.Length = 20
			SI_Vehicle.Type = "String"
		Else
			
    End If
 

  End Sub


End Class
