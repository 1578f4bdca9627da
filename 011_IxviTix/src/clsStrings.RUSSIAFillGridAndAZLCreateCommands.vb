' Supplies the value lists and OleDb queries behind a grid for editing sections and their
' inspections. RUSSIA_FillGrid turns a column name into a Key/Value table of codes and display
' labels, mostly Russian or German, that a grid column can bind as its dropdown.
' AZL_createCommands points five select commands at one connection and sets their SQL, two of them
' filtered by the section and inspection IDs held in a currentSection. The columns those two
' queries return include field names that RUSSIA_FillGrid handles, such as S_PipeMaterial,
' SI_Cleaned and SI_AxialRef, so a row loaded by one can be shown with the lists from the other.
' AZL_createCommands has to run before any of the commands executes, and again whenever the
' current IDs change, because the parameter values are fixed when it runs.
Imports System.Data.OleDb
Imports System.Globalization
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient


Partial Public Class clsStrings



    ''' <summary>
    ''' Returns a new table with the columns Key and Value for the given field name. A name that
    ''' matches no case gives a table with both columns but no rows. Matching is a plain string
    ''' comparison of field against each Case label.
    ''' </summary>
    Public Function RUSSIA_FillGrid(ByVal field As String) As DataTable


        Dim DDL As New Infragistics.Win.UltraWinGrid.UltraCombo

        'Local defs 
        Dim valueList As New clsValuelist
        Dim dt As New DataTable

        ' Both columns are String, so numeric codes such as "80" or "0" are stored as text, and a
        ' bound cell must hold the same text for its label to show.
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))


        ' Each case adds the rows for one field in display order. Only the first Case label equal
        ' to field runs.
        Select Case field
            Case "S_SectionType"

                dt.Rows.Add(New Object() {"A", "участок сети"})
                dt.Rows.Add(New Object() {"B", "подключение к зданию"})

            Case "S_Type"

                dt.Rows.Add(New Object() {"A", "участок сети"})
                dt.Rows.Add(New Object() {"B", "подключение к зданию"})


            Case "S_PipeShape"

                ' These codes are digits kept as strings. For example, a value of "2" shows the
                ' third label.
                dt.Rows.Add(New Object() {"0", "круглый"})
                dt.Rows.Add(New Object() {"1", "яйцевидное сечение"})
                dt.Rows.Add(New Object() {"2", "лотковое сечение"})
                dt.Rows.Add(New Object() {"3", "прямоугольный"})

            Case "S_PipeMaterial"

                ' Material codes are letter abbreviations. X is the "other" entry, as it is in
                ' SI_ReasonOfInspection.
                dt.Rows.Add(New Object() {"AZ", "асбестоцемент"})
                dt.Rows.Add(New Object() {"B", "бетон"})
                dt.Rows.Add(New Object() {"CNS", "высококачественная сталь"})
                dt.Rows.Add(New Object() {"GG", "чугун"})
                dt.Rows.Add(New Object() {"MA", "каменная кладка"})
                dt.Rows.Add(New Object() {"PVC", "поливинилхлорид"})
                dt.Rows.Add(New Object() {"X", "другое"})


            Case "S_Lining"

                ' Unlike the Russian lists above, these labels are German. Key holds the short
                ' code and Value holds the label.
                dt.Rows.Add(New Object() {"AIBITR", "Bitumenanstrich im gesamten Raum"})
                dt.Rows.Add(New Object() {"AIBITS", "Bitumenanstrich an der Sohle"})
                dt.Rows.Add(New Object() {"AIBITW", "Bitumenanstrich im Bereich der Wandung"})
                dt.Rows.Add(New Object() {"AIKHR", "Kunstharzbeschichtung im gesamten Innenraum"})
                dt.Rows.Add(New Object() {"AIKHS", "Kunstharzbeschichtung im Bereich der Sohle"})
                dt.Rows.Add(New Object() {"AIKHW", "Kunstharzbeschichtung im Bereich der Wandung"})
                dt.Rows.Add(New Object() {"KKR", "Auskleidung mit Kanalklinkern"})
                dt.Rows.Add(New Object() {"ZMR", "Zementmörtelauskleidung"})

            Case "S_LiningMethod"

                dt.Rows.Add(New Object() {"1", "Auskleidung werksseitig eingebracht"})
                dt.Rows.Add(New Object() {"2", "Spritzwasserauskleidung"})
                dt.Rows.Add(New Object() {"3", "Vor-Ort-Auskleidung"})
                dt.Rows.Add(New Object() {"4", "Abschnittsweise Auskleidung"})
                dt.Rows.Add(New Object() {"5", "Auskleidung mittels einzelner Rohre"})
                dt.Rows.Add(New Object() {"6", "Schlauchrelining"})
                dt.Rows.Add(New Object() {"7", "Auskleidung mittels Endlosrohren"})
                dt.Rows.Add(New Object() {"8", "Close-Fit-Auskleidung"})
                dt.Rows.Add(New Object() {"9", "Wickelrohrrelining"})


            Case "S_Spare4"

                dt.Rows.Add(New Object() {"1", "aus Plänen"})
                dt.Rows.Add(New Object() {"2", "aus Stammdaten"})
                dt.Rows.Add(New Object() {"3", "Feststellung von Ort"})


            Case "S_Spare3"

                dt.Rows.Add(New Object() {"1", "aus Plänen"})
                dt.Rows.Add(New Object() {"2", "aus Stammdaten"})
                dt.Rows.Add(New Object() {"3", "Gemessen am Knoten"})
                dt.Rows.Add(New Object() {"4", "Querschnittsvermessung"})


            ' Start and end node types use the same three codes, 0 to 2, so a value copied between
            ' S_StartNodeType and S_EndNodeType keeps its label.
            Case "S_StartNodeType"

                dt.Rows.Add(New Object() {"0", "Schacht"})
                dt.Rows.Add(New Object() {"1", "Anschlussbauwerk"})
                dt.Rows.Add(New Object() {"2", "Bauwerk"})

            Case "S_EndNodeType"

                dt.Rows.Add(New Object() {"0", "Schacht"})
                dt.Rows.Add(New Object() {"1", "Anschlussbauwerk"})
                dt.Rows.Add(New Object() {"2", "Bauwerk"})

            Case "SI_ReasonOfInspection"

                dt.Rows.Add(New Object() {"1", "первичный осмотр"})
                dt.Rows.Add(New Object() {"2", "регулярный осмотр"})
                dt.Rows.Add(New Object() {"3", "приёмка"})
                dt.Rows.Add(New Object() {"4", "конец гарантии"})
                dt.Rows.Add(New Object() {"5", "повторное обследование"})
                dt.Rows.Add(New Object() {"6", "до ремонта"})
                dt.Rows.Add(New Object() {"7", "после ремонта"})
                dt.Rows.Add(New Object() {"8", "теленаблюдение при проверке герметичности"})
                dt.Rows.Add(New Object() {"X", "другое"})

            Case "S_PipeDia"

                ' Key and Value are the same number here, so the dropdown shows the raw size. The
                ' list has 16 entries, from 80 to 1000, and S_PipeWidth repeats it exactly.
                dt.Rows.Add(New Object() {"80", "80"})
                dt.Rows.Add(New Object() {"100", "100"})
                dt.Rows.Add(New Object() {"125", "125"})
                dt.Rows.Add(New Object() {"150", "150"})
                dt.Rows.Add(New Object() {"200", "200"})
                dt.Rows.Add(New Object() {"250", "250"})
                dt.Rows.Add(New Object() {"300", "300"})
                dt.Rows.Add(New Object() {"350", "350"})
                dt.Rows.Add(New Object() {"400", "400"})
                dt.Rows.Add(New Object() {"450", "450"})
                dt.Rows.Add(New Object() {"500", "500"})
                dt.Rows.Add(New Object() {"600", "600"})
                dt.Rows.Add(New Object() {"700", "700"})
                dt.Rows.Add(New Object() {"800", "800"})
                dt.Rows.Add(New Object() {"900", "900"})
                dt.Rows.Add(New Object() {"1000", "1000"})

            Case "S_PipeWidth"

                dt.Rows.Add(New Object() {"80", "80"})
                dt.Rows.Add(New Object() {"100", "100"})
                dt.Rows.Add(New Object() {"125", "125"})
                dt.Rows.Add(New Object() {"150", "150"})
                dt.Rows.Add(New Object() {"200", "200"})
                dt.Rows.Add(New Object() {"250", "250"})
                dt.Rows.Add(New Object() {"300", "300"})
                dt.Rows.Add(New Object() {"350", "350"})
                dt.Rows.Add(New Object() {"400", "400"})
                dt.Rows.Add(New Object() {"450", "450"})
                dt.Rows.Add(New Object() {"500", "500"})
                dt.Rows.Add(New Object() {"600", "600"})
                dt.Rows.Add(New Object() {"700", "700"})
                dt.Rows.Add(New Object() {"800", "800"})
                dt.Rows.Add(New Object() {"900", "900"})
                dt.Rows.Add(New Object() {"1000", "1000"})


            Case "SI_Cleaned"

                ' Yes is listed before no, so "1" appears first even though it sorts after "0".
                dt.Rows.Add(New Object() {"1", "да"})
                dt.Rows.Add(New Object() {"0", "нет"})

            Case "S_SectionType"

                dt.Rows.Add(New Object() {"A", "A"})
                dt.Rows.Add(New Object() {"B", "B"})
                dt.Rows.Add(New Object() {"C", "C"})
                dt.Rows.Add(New Object() {"Z", "Not known"})

            Case "S_Location"

                dt.Rows.Add(New Object() {"A", "Main road - urban"})
                dt.Rows.Add(New Object() {"B", "Main road - suburban"})
                dt.Rows.Add(New Object() {"C", "Light Road"})
                dt.Rows.Add(New Object() {"D", "Footpath or verger"})
                dt.Rows.Add(New Object() {"E", "Fields"})

            Case "SI_InspectionDir"

                dt.Rows.Add(New Object() {"U", "против течения"})
                dt.Rows.Add(New Object() {"D", "по течению"})

            Case "SI_Weather"

                dt.Rows.Add(New Object() {"1", "Dry"})
                dt.Rows.Add(New Object() {"2", "Heavy Rain"})
                dt.Rows.Add(New Object() {"3", "Light Rain"})
                dt.Rows.Add(New Object() {"4", "Showers"})
                dt.Rows.Add(New Object() {"5", "Snow"})

            Case "SI_TapeLocation"

                ' The codes skip 5, so only 3, 4 and 6 are offered.
                dt.Rows.Add(New Object() {"3", "CD-ROM"})
                dt.Rows.Add(New Object() {"4", "DVD-ROM"})
                dt.Rows.Add(New Object() {"6", "Sonst. Datenträger"})

            Case "SI_Spare3"

                dt.Rows.Add(New Object() {"0", "Satellitenkamera"})
                dt.Rows.Add(New Object() {"1", "Schiebekamera"})
                dt.Rows.Add(New Object() {"2", "selbstfahrende Kamera"})
                dt.Rows.Add(New Object() {"3", "andere Kameratechnik"})

            Case "SI_AxialRef"

                dt.Rows.Add(New Object() {"1", "Mittelpunkt des Startschachtes"})
                dt.Rows.Add(New Object() {"2", "Innenseite der Wand am Anfangsknoten"})
                dt.Rows.Add(New Object() {"3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens"})
                dt.Rows.Add(New Object() {"4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes"})

            Case "SI_WaterDrainage"

                dt.Rows.Add(New Object() {"1", "keine Massnahmen getroffen"})
                dt.Rows.Add(New Object() {"2", "Zufluss von oberhalb gesperrt"})
                dt.Rows.Add(New Object() {"3", "Zufluss von oberhalb teilweise gesperrt"})
                dt.Rows.Add(New Object() {"4", "Seitenzuläufe abgesperrt"})
                dt.Rows.Add(New Object() {"5", "Zufluss von unterhalb gesperrt (Rückstau)"})
                dt.Rows.Add(New Object() {"6", "andere Massnahme getroffen"})
        End Select


        ' Marks every added row as Unchanged, so a caller that later checks GetChanges or RowState
        ' sees nothing pending from building the list.
        dt.AcceptChanges()

        Return dt


    End Function
    ''' <summary>
    ''' Configures the shared select commands for the given connection and section. It only sets
    ''' properties and runs no SQL, so the connection does not need to be open during this call.
    ''' </summary>
    Public Sub AZL_createCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)

        Dim culture As CultureInfo = CultureInfo.CurrentCulture

        ' Each command gets the same connection object, so they all read the same database and
        ' follow its open or closed state.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The comma join with the WHERE clause acts as an inner join. A section therefore appears
        ' once per inspection that points at it, and sections with no inspection are left out.
        ' Rows come back in S_Counter order.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Type, S_Location, S_StartStreet, S_StartNode, S_StartNodeType, S_EndNode, S_EndNodeType,  S_Spare3, S_PipeDia, S_PipeWidth, S_PipeShape, S_Spare4, S_PipeMaterial, S_Lining, S_PipeLength, S_LiningMethod, S_SectionType FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps the parameter count at one when this method runs again on the same
        ' command. Otherwise an extra value would not match the single placeholder.
        myOleDbSelectCommand25.Parameters.Clear()
        ' OleDb binds parameters by position, so the name "?" is only a label. The value is taken
        ' now, not when the command runs. If cs.sectionID is Nothing, If substitutes an empty
        ' string, so AddWithValue always receives a String.
        myOleDbSelectCommand25.Parameters.AddWithValue("?", If(cs.sectionID, ""))
        ' This query has no filter. It loads every observation row of SO_T for all inspections at
        ' once, ordered by SO_Counter.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"
        ' This query is also unfiltered and has no ORDER BY, so the rows come back in whatever
        ' order the provider returns.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"
        ' Fetches the inspection rows whose SI_ID matches the current inspection ID. Several of
        ' these columns, such as SI_WaterDrainage, SI_TapeLocation and SI_AxialRef, hold codes
        ' that RUSSIA_FillGrid turns into labels.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_WaterDrainage, SI_TapeLocation, SI_MediaNumber1, SI_AxialRef,SI_Spare3, SI_Spare4, SI_ReasonOfInspection, SI_Memo, SI_InspectedLength FROM SI_T where SI_ID = ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Follows the same pattern as the section parameter. The list is cleared, then one
        ' positional value is read from cs.sectionInspectionID at this moment, with Nothing
        ' becoming an empty string.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("?", If(cs.sectionInspectionID, ""))

    End Sub


End Class
