' Supplies the lookup tables, SQL commands and field descriptors for the Polish (POLDWA) and
' French (ENFR) variants of the shared clsStrings class. POLDWA_FillGrid turns a field key into a
' Key/Value table of Polish captions, meant to back a drop-down. ENFR_createCommands attaches the
' five class-level OleDb select commands to one connection and binds the current section and
' inspection IDs. ENFR_fillFields sets French template and catalog names and fills arrClsField
' with captions, lengths and type tags. The two ENFR methods act on class-level state, so their
' results depend on when they are called.
Imports System.Data.OleDb

Imports Infragistics.Win

Imports TORLATIX.Data.Standards
Imports System.Globalization

Partial Public Class clsStrings

#Region "Class members"

    ' Rohracharakteristik


    ' Inspectionsdaten 


#End Region

    ''' <summary>
    ''' Returns a fresh two-column table for the given field key. The match is an exact string
    ''' comparison, so a misspelled or unknown key, or Nothing, gives a table with both columns and
    ''' no rows rather than an error.
    ''' </summary>
    Public Function POLDWA_FillGrid(ByVal field As String) As DataTable
        Dim poldwaDropDown As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim tmpCValueList As New clsValuelist

        ' Both columns are strings, so numeric-looking codes such as "0" or "3" are stored and
        ' matched as text, never as integers.
        Dim retTable As New DataTable()
        retTable.Columns.Add("Key", GetType(System.String))
        retTable.Columns.Add("Value", GetType(System.String))

        ' Each Case is one coded field, and the Key column holds the code stored in the database.
        ' Most lists end with "Z" as the catch-all code, but SI_AxialRef uses "5" and
        ' SI_TapeLocation uses "6" for that role.
        Select Case field

            ' For example, field "S_SectionType" yields six rows whose keys run from "A" to "E",
            ' then "Z".
            Case "S_SectionType"
                retTable.Rows.Add(New Object() {"A", "Ścieki"})
                retTable.Rows.Add(New Object() {"B", "Deszczówka"})
                retTable.Rows.Add(New Object() {"C", "Woda zmieszana"})
                retTable.Rows.Add(New Object() {"D", "Ścieki przemysłowe"})
                retTable.Rows.Add(New Object() {"E", "Poprowadzony ciek"})
                retTable.Rows.Add(New Object() {"Z", "Inne wykorzystanie"})

            ' The S_Type codes are "0" and "1", again as strings.
            Case "S_Type"
                retTable.Rows.Add(New Object() {"0", "Sekcja"})
                retTable.Rows.Add(New Object() {"1", "Przyłącze"})

            Case "S_PipeShape"
                retTable.Rows.Add(New Object() {"A", "Kołowy"})
                retTable.Rows.Add(New Object() {"B", "Prostokątny"})
                retTable.Rows.Add(New Object() {"C", "Jajowy"})
                retTable.Rows.Add(New Object() {"D", "W kształcie litery U"})
                retTable.Rows.Add(New Object() {"E", "W kształcie łuku"})
                retTable.Rows.Add(New Object() {"F", "Owalne"})
                retTable.Rows.Add(New Object() {"Z", "Inne (-> opis w ogólnej uwadze)"})

            ' Material codes are two letters, "AA" to "AZ", plus the single-letter "Z", so a key
            ' column sized for one character would not hold these.
            Case "S_PipeMaterial"
                retTable.Rows.Add(New Object() {"AA", "Azbestocement"})
                retTable.Rows.Add(New Object() {"AB", "Bitum"})
                retTable.Rows.Add(New Object() {"AC", "Tkanina kompozytowa"})
                retTable.Rows.Add(New Object() {"AD", "Cegła"})
                retTable.Rows.Add(New Object() {"AE", "Kamionka"})
                retTable.Rows.Add(New Object() {"AF", "Zaprawa cementowa"})
                retTable.Rows.Add(New Object() {"AG", "Beton"})
                retTable.Rows.Add(New Object() {"AH", "Żelbet"})
                retTable.Rows.Add(New Object() {"AI", "Beton natryskiwany"})
                retTable.Rows.Add(New Object() {"AJ", "Elementy betonowe/segmenty betonowe"})
                retTable.Rows.Add(New Object() {"AK", "Beton z włóknami"})
                retTable.Rows.Add(New Object() {"AL", "Tworzywa zbrojone włóknem"})
                retTable.Rows.Add(New Object() {"AM", "Żeliwo"})
                retTable.Rows.Add(New Object() {"AN", "Żeliwo szare"})
                retTable.Rows.Add(New Object() {"AO", "Żeliwo sferoidalne"})
                retTable.Rows.Add(New Object() {"AP", "Stal"})
                retTable.Rows.Add(New Object() {"AQ", "Niezidentyfikowany rodzaj żelaza lub stali"})
                retTable.Rows.Add(New Object() {"AR", "Kamień regularny"})
                retTable.Rows.Add(New Object() {"AS", "Kamień nieregularny"})
                retTable.Rows.Add(New Object() {"AT", "Żywice"})
                retTable.Rows.Add(New Object() {"AU", "Poliester"})
                retTable.Rows.Add(New Object() {"AV", "Polietylen"})
                retTable.Rows.Add(New Object() {"AW", "Polipropylen"})
                retTable.Rows.Add(New Object() {"AX", "PVC-U"})
                retTable.Rows.Add(New Object() {"AY", "Niezidentyfikowany rodzaj tworzywa"})
                retTable.Rows.Add(New Object() {"AZ", "Niezidentyfikownay materiał"})
                retTable.Rows.Add(New Object() {"Z", "Inne – szczegóły powinny być zapisane"})

            ' The start-node and end-node lists are identical. A change to one usually has to be
            ' copied to the other so that both ends of a section offer the same choices.
            Case "S_StartNodeType"
                retTable.Rows.Add(New Object() {"0", "Studnia"})
                retTable.Rows.Add(New Object() {"1", "Komora połączeniowa"})
                retTable.Rows.Add(New Object() {"2", "Budowla"})

            Case "S_EndNodeType"
                retTable.Rows.Add(New Object() {"0", "Studnia"})
                retTable.Rows.Add(New Object() {"1", "Komora połączeniowa"})
                retTable.Rows.Add(New Object() {"2", "Budowla"})

            Case "SI_Cleaned"
                retTable.Rows.Add(New Object() {"A", "Tak"})
                retTable.Rows.Add(New Object() {"B", "Nie"})

            Case "S_Location"
                retTable.Rows.Add(New Object() {"A", "W jezdni"})
                retTable.Rows.Add(New Object() {"B", "W chodniku uliczym przy jezdni"})
                retTable.Rows.Add(New Object() {"C", "W poboczu jezdni"})
                retTable.Rows.Add(New Object() {"D", "Na innym obszarze pieszym"})
                retTable.Rows.Add(New Object() {"E", "W polu"})
                retTable.Rows.Add(New Object() {"F", "Na nieruchomości z budynkami"})
                retTable.Rows.Add(New Object() {"G", "Ogrody"})
                retTable.Rows.Add(New Object() {"H", "Pod stałym budynkiem"})
                retTable.Rows.Add(New Object() {"I", "Tereny zalesione"})
                retTable.Rows.Add(New Object() {"J", "Trudny dostęp"})
                retTable.Rows.Add(New Object() {"K", "Droga wodna"})
                retTable.Rows.Add(New Object() {"Z", "Inne"})

            ' Direction keys are letters ("D", "U") rather than the digit codes used by S_Type.
            Case "SI_InspectionDir"
                retTable.Rows.Add(New Object() {"D", "w dół, z wodą"})
                retTable.Rows.Add(New Object() {"U", "w górę, pod wodę"})

            Case "SI_ReasonOfInspection"
                retTable.Rows.Add(New Object() {"A", "Ostateczna kontrola nowej konstrukcji"})
                retTable.Rows.Add(New Object() {"B", "Koniec okresu gwarancyjnego"})
                retTable.Rows.Add(New Object() {"C", "Rutynowa inspekcja stanu"})
                retTable.Rows.Add(New Object() {"D", "Podejrzenie problemu konstrukcyjnego"})
                retTable.Rows.Add(New Object() {"E", "Podejrzenie problemu eksploatacyjnego"})
                retTable.Rows.Add(New Object() {"F", "Podejrzenie problemu infiltracyjnego"})
                retTable.Rows.Add(New Object() {"G", "Ostateczna kontrola renowacji lub naprawy"})
                retTable.Rows.Add(New Object() {"H", "Przekazanie prawa własności"})
                retTable.Rows.Add(New Object() {"I", "Planowanie inwestycyjne"})
                retTable.Rows.Add(New Object() {"J", "Badania próbkowe"})
                retTable.Rows.Add(New Object() {"Z", "Inne – szczegóły powinny być zapisane"})

            Case "SI_Weather"
                retTable.Rows.Add(New Object() {"1", "Brak opadów"})
                retTable.Rows.Add(New Object() {"2", "Deszcz"})
                retTable.Rows.Add(New Object() {"3", "Topniejący śnieg lub lód"})


            ' The tape-location codes jump from 4 to 6, so a consumer must look keys up by value
            ' and not by row position.
            Case "SI_TapeLocation"
                retTable.Rows.Add(New Object() {"3", "CD-ROM"})
                retTable.Rows.Add(New Object() {"4", "DVD-ROM"})
                retTable.Rows.Add(New Object() {"6", "Inne – szczegóły powinny być zapisane"})

            Case "SI_Spare3"
                retTable.Rows.Add(New Object() {"A", "Bezpośrednia inspekcja ze studzienki"})
                retTable.Rows.Add(New Object() {"B", "Inspekcja za pomocą zdalnie sterowanej kamery"})
                retTable.Rows.Add(New Object() {"C", "Inspekcja tylko z powierzchni"})
                retTable.Rows.Add(New Object() {"Z", "Inne – szczegóły powinny być zapisane"})

            Case "SI_AxialRef"
                retTable.Rows.Add(New Object() {"1", "Dno najniższego wychodzącego przewodu"})
                retTable.Rows.Add(New Object() {"2", "Pokrywa"})
                retTable.Rows.Add(New Object() {"3", "Krajowa rzędna niwelacyjna"})
                retTable.Rows.Add(New Object() {"4", "Lokalna rzędna niwelacyjna"})
                retTable.Rows.Add(New Object() {"5", "Inne – szczegóły powinny być zapisane"})

            Case "SI_WaterDrainage"
                retTable.Rows.Add(New Object() {"A", "Brak dzialań"})
                retTable.Rows.Add(New Object() {"B", "Napływ zamknięty od góry"})
                retTable.Rows.Add(New Object() {"C", "Napływ częsciowo zamknięty od góry "})
                retTable.Rows.Add(New Object() {"Z", "Inne – szczegóły powinny być zapisane"})

        End Select

        ' Marks every added row as Unchanged, so the table reports no pending changes. GetChanges
        ' returns Nothing, and a later data-adapter update would not try to insert these rows.
        retTable.AcceptChanges()

        Return retTable

    End Function

    ''' <summary>
    ''' Prepares the class-level commands for execution but does not open the connection or run
    ''' anything. The parameter values are copied from cs when this runs, so after the current
    ''' section or inspection changes, this must be called again before the commands are executed.
    ''' </summary>
    Public Sub ENFR_createCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)

        Dim MyCultureInfo As CultureInfo
        MyCultureInfo = CultureInfo.CurrentCulture()

        ' All five commands share the one connection passed in. Its lifetime and opening stay with
        ' the caller.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The comma join with the where clause acts as an inner join, so a section that has no
        ' SI_T row does not appear. A section with several inspections appears once per
        ' inspection. S_ID is listed twice in the column list.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, " _
            & "S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, " _
            & "S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2," _
            & "S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID " _
            & " order by S_Counter;"


        ' Single-section lookup. The "?" is a positional OleDb placeholder filled by the one
        ' parameter added below.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_City, S_Location, " _
            & "S_StartStreet, S_StartNode, S_EndNode, S_PipeDia, S_PipeWidth, S_PipeShape, " _
            & "S_PipeMaterial, S_SectionType, S_SectionUse " _
            & "FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps repeated calls from piling up parameters. OleDb binds by position,
        ' so an extra parameter would misalign the values.
        myOleDbSelectCommand25.Parameters.Clear()
        ' A Nothing sectionID is replaced by an empty string, so the parameter always has a value
        ' and the query returns no rows instead of failing on a missing value.
        myOleDbSelectCommand25.Parameters.AddWithValue("@sectionID", If(cs.sectionID, String.Empty))

        ' Returns every observation row in the table, ordered by SO_Counter, with no filter by
        ' inspection or section. Any narrowing has to happen in the consumer.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, " _
            & "SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1 " _
            & "  FROM SO_T  ORDER by SO_Counter;"

        ' Returns all inspection rows, without a where clause or ordering.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, " _
            & "SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        ' Fetches one inspection by SI_ID. Its single "?" is matched to the parameter added below.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, " _
            & "SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Memo, SI_InspectedLength FROM SI_T " _
            & "where SI_ID= ?;"
        ' Cleared for the same reason as the section command: a second call would otherwise add a
        ' second positional parameter.
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Uses the same empty-string fallback as the section parameter when no inspection is
        ' selected.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@sectionInspectionID", If(cs.sectionInspectionID, String.Empty))

    End Sub


    ''' <summary>
    ''' Configures the French EN 13508 profile. It overwrites the language, template and catalog
    ''' settings, then rebuilds arrClsField, so any earlier contents of the array are discarded.
    ''' </summary>
    Public Sub ENFR_fillFields()

        ' The section and satellite settings share one template and one section catalog file. Only
        ' the MH catalog points to a separate node catalog file.
        P_Language = "France"
        P_DefTemplateSection = "EN_13508"
        P_DefCatalogSection = "obs_section_EN_13508_FRANCE.mdb"
        P_DefTemplateSat = "EN_13508"
        P_DefCatalogSat = "obs_section_EN_13508_FRANCE.mdb"
        P_DefTemplateMH = "EN_13508"
        P_DefCatalogMH = "obs_node_EN_13508_France.mdb"

        SI_CatName = "obs_section_EN_13508_FRANCE.mdb"
        SI_InspTemplate = "EN_13508"

        ' ReDim without Preserve allocates indices 0 through 19, which is 20 slots. Only 0 to 18
        ' are assigned below, so code that loops over the full array meets Nothing at index 19.
        ReDim arrClsField(19)

        ' Each block stores the descriptor in its slot and then sets Key, Caption, Length and
        ' Type. Key repeats the column name used in the SQL, which lets a descriptor be paired
        ' with a result column.
        arrClsField(0) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Nom du tronçon"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        arrClsField(1) = S_City
        S_City.Key = "S_City"
        S_City.Caption = "Ville/Village"
        S_City.Length = 1
        S_City.Type = "String"

        arrClsField(2) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Quartier"
        S_Location.Length = 1
        S_Location.Type = "String"

        arrClsField(3) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Emplacement"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        arrClsField(4) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Regard en amont"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(5) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Regard en aval"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        ' Pipe height and width are tagged "Int" with length 4, and their captions state the unit
        ' as millimetres.
        arrClsField(6) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Hauteur[mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        arrClsField(7) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Largeur[mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        ' Fields tagged "List" have a coded value list in POLDWA_FillGrid under the same key.
        ' S_PipeShape and SI_InspectionDir match it directly, and the S_PipeMaterial list uses
        ' two-letter codes.
        arrClsField(8) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Forme"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"

        arrClsField(9) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Matériel"
        S_PipeMaterial.Length = 30
        S_PipeMaterial.Type = "List"

        arrClsField(10) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Util. de collecteur"
        S_SectionUse.Length = 20
        S_SectionUse.Type = "Int"

        arrClsField(11) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Type de collecteur"
        S_SectionType.Length = 20
        S_SectionType.Type = "String"


        arrClsField(12) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Nom de l'inspection"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        arrClsField(13) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Dir. de l'inspection"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(14) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Inspecteur"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        ' Date and time are tagged "Date" and "Time" with lengths 6 and 4. Consumers are expected
        ' to branch on these type strings.
        arrClsField(15) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Date"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        arrClsField(16) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Heure"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(17) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Longueur inspectée"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"

        ' The remark field has the largest length, 500, and is the last assigned slot, index 18.
        arrClsField(18) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Remarque"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"

    End Sub

End Class
