' Builds a fresh Infragistics drop-down combo listing the allowed codes for one inspection-record
' field, each paired with a Polish display label. The field name picks which rows go into a
' two-column string table. The table is then bound to the combo, and the combo is styled so only
' the label shows. Each call returns a new, independent combo, so callers can place one per field
' without sharing state.
Imports TORLATIX.Tech.CS
Imports TORLATIX.WinCanComm_V4

Partial Public Class clsStrings

    ''' <summary>
    ''' The combo's value comes from the ID column and its visible text from the Value column, so
    ''' callers read the stored code (for example "AG") while the user sees "Beton". A field name
    ''' that no Case matches still returns a working combo, but its list is empty.
    ''' </summary>
    Public Function POLDWA_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        Dim c As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim lst As New clsValuelist
        Dim dt As New DataTable
        ' Both columns are created before any rows are added, so the table has the same shape
        ' whatever the field. That lets the layout code below always find "ID" and "Value", even
        ' when no rows were added.
        dt.Columns.Add("ID", GetType(System.String))
        dt.Columns.Add("Value", GetType(System.String))
        ' Each Case adds rows in display order. A code ending in "Z" (or the highest listed
        ' number) is used as the catch-all "other" entry.
        Select Case field
            Case "S_SectionType" 'wewnetrzny; podane w czasie DWA-M149-3 w rozdz 2.2.2 (czyli tez mozna podac te wartosci calosciowo, DWA-M 149-2) 
                dt.Rows.Add(New Object() {"A", "Ścieki"})
                dt.Rows.Add(New Object() {"B", "Deszczówka"})
                dt.Rows.Add(New Object() {"C", "Woda zmieszana"})
                dt.Rows.Add(New Object() {"D", "Ścieki przemysłowe"})
                dt.Rows.Add(New Object() {"E", "Poprowadzony ciek"})
                dt.Rows.Add(New Object() {"Z", "Inne wykorzystanie"})
            ' Numeric codes are stored as strings because the ID column is typed String, so the
            ' value read back is "0" or "1", not an integer.
            Case "S_Type"
                dt.Rows.Add(New Object() {"0", "Sekcja"})
                dt.Rows.Add(New Object() {"1", "Przyłącze"})
            Case "S_PipeShape" 'wewnetrzny
                dt.Rows.Add(New Object() {"A", "Kołowy"})
                dt.Rows.Add(New Object() {"B", "Prostokątny"})
                dt.Rows.Add(New Object() {"C", "Jajowy"})
                dt.Rows.Add(New Object() {"D", "W kształcie litery U"})
                dt.Rows.Add(New Object() {"E", "W kształcie łuku"})
                dt.Rows.Add(New Object() {"F", "Owalne"})
                dt.Rows.Add(New Object() {"Z", "Inne (-> opis w ogólnej uwadze)"})
            ' Material codes are two letters running from "AA" to "AZ", followed by the
            ' single-letter "Z" for other. Callers comparing values must match the full string,
            ' since "A" alone is not a valid material code here.
            Case "S_PipeMaterial"
                dt.Rows.Add(New Object() {"AA", "Azbestocement"})
                dt.Rows.Add(New Object() {"AB", "Bitum"})
                dt.Rows.Add(New Object() {"AC", "Tkanina kompozytowa"})
                dt.Rows.Add(New Object() {"AD", "Cegła"})
                dt.Rows.Add(New Object() {"AE", "Kamionka"})
                dt.Rows.Add(New Object() {"AF", "Zaprawa cementowa"})
                dt.Rows.Add(New Object() {"AG", "Beton"})
                dt.Rows.Add(New Object() {"AH", "Żelbet"})
                dt.Rows.Add(New Object() {"AI", "Beton natryskiwany"})
                dt.Rows.Add(New Object() {"AJ", "Elementy betonowe/segmenty betonowe"})
                dt.Rows.Add(New Object() {"AK", "Beton z włóknami"})
                dt.Rows.Add(New Object() {"AL", "Tworzywa zbrojone włóknem"})
                dt.Rows.Add(New Object() {"AM", "Żeliwo"})
                dt.Rows.Add(New Object() {"AN", "Żeliwo szare"})
                dt.Rows.Add(New Object() {"AO", "Żeliwo sferoidalne"})
                dt.Rows.Add(New Object() {"AP", "Stal"})
                dt.Rows.Add(New Object() {"AQ", "Niezidentyfikowany rodzaj żelaza lub stali"})
                dt.Rows.Add(New Object() {"AR", "Kamień regularny"})
                dt.Rows.Add(New Object() {"AS", "Kamień nieregularny"})
                dt.Rows.Add(New Object() {"AT", "Żywice"})
                dt.Rows.Add(New Object() {"AU", "Poliester"})
                dt.Rows.Add(New Object() {"AV", "Polietylen"})
                dt.Rows.Add(New Object() {"AW", "Polipropylen"})
                dt.Rows.Add(New Object() {"AX", "PVC-U"})
                dt.Rows.Add(New Object() {"AY", "Niezidentyfikowany rodzaj tworzywa"})
                dt.Rows.Add(New Object() {"AZ", "Niezidentyfikownay materiał"})
                dt.Rows.Add(New Object() {"Z", "Inne – szczegóły powinny być zapisane"})
            ' The start-node and end-node lists carry identical codes and labels. Any change to
            ' one normally belongs in the other, so both ends of a section stay comparable.
            Case "S_StartNodeType"
                dt.Rows.Add(New Object() {"0", "Studnia"})
                dt.Rows.Add(New Object() {"1", "Komora połączeniowa"})
                dt.Rows.Add(New Object() {"2", "Budowla"})
            Case "S_EndNodeType"
                dt.Rows.Add(New Object() {"0", "Studnia"})
                dt.Rows.Add(New Object() {"1", "Komora połączeniowa"})
                dt.Rows.Add(New Object() {"2", "Budowla"})
            Case "SI_Cleaned"
                dt.Rows.Add(New Object() {"A", "Tak"})
                dt.Rows.Add(New Object() {"B", "Nie"})
            Case "S_Location"
                dt.Rows.Add(New Object() {"A", "W jezdni"})
                dt.Rows.Add(New Object() {"B", "W chodniku uliczym przy jezdni"})
                dt.Rows.Add(New Object() {"C", "W poboczu jezdni"})
                dt.Rows.Add(New Object() {"D", "Na innym obszarze pieszym"})
                dt.Rows.Add(New Object() {"E", "W polu"})
                dt.Rows.Add(New Object() {"F", "Na nieruchomości z budynkami"})
                dt.Rows.Add(New Object() {"G", "Ogrody"})
                dt.Rows.Add(New Object() {"H", "Pod stałym budynkiem"})
                dt.Rows.Add(New Object() {"I", "Tereny zalesione"})
                dt.Rows.Add(New Object() {"J", "Trudny dostęp"})
                dt.Rows.Add(New Object() {"K", "Droga wodna"})
                dt.Rows.Add(New Object() {"Z", "Inne"})
            Case "SI_InspectionDir"
                dt.Rows.Add(New Object() {"D", "w dół, z wodą"})
                dt.Rows.Add(New Object() {"U", "w górę, pod wodę"})
            Case "SI_ReasonOfInspection"
                dt.Rows.Add(New Object() {"A", "Ostateczna kontrola nowej konstrukcji"})
                dt.Rows.Add(New Object() {"B", "Koniec okresu gwarancyjnego"})
                dt.Rows.Add(New Object() {"C", "Rutynowa inspekcja stanu"})
                dt.Rows.Add(New Object() {"D", "Podejrzenie problemu konstrukcyjnego"})
                dt.Rows.Add(New Object() {"E", "Podejrzenie problemu eksploatacyjnego"})
                dt.Rows.Add(New Object() {"F", "Podejrzenie problemu infiltracyjnego"})
                dt.Rows.Add(New Object() {"G", "Ostateczna kontrola renowacji lub naprawy"})
                dt.Rows.Add(New Object() {"H", "Przekazanie prawa własności"})
                dt.Rows.Add(New Object() {"I", "Planowanie inwestycyjne"})
                dt.Rows.Add(New Object() {"J", "Badania próbkowe"})
                dt.Rows.Add(New Object() {"Z", "Inne – szczegóły powinny być zapisane"})
            Case "SI_Weather"
                dt.Rows.Add(New Object() {"1", "Brak opadów"})
                dt.Rows.Add(New Object() {"2", "Deszcz"})
                dt.Rows.Add(New Object() {"3", "Topniejący śnieg lub lód"})
            ' The codes here skip values ("3", "4", "6"), so the code is not a row index.
            ' Selecting the second row yields "4", not "2".
            Case "SI_TapeLocation"
                dt.Rows.Add(New Object() {"3", "CD-ROM"})
                dt.Rows.Add(New Object() {"4", "DVD-ROM"})
                dt.Rows.Add(New Object() {"6", "Inne – szczegóły powinny być zapisane"})
            Case "SI_Spare3" 'sposob inspekcji
                dt.Rows.Add(New Object() {"A", "Bezpośrednia inspekcja ze studzienki"})
                dt.Rows.Add(New Object() {"B", "Inspekcja za pomocą zdalnie sterowanej kamery"})
                dt.Rows.Add(New Object() {"C", "Inspekcja tylko z powierzchni"})
                dt.Rows.Add(New Object() {"Z", "Inne – szczegóły powinny być zapisane"})
            Case "SI_AxialRef"
                dt.Rows.Add(New Object() {"1", "Dno najniższego wychodzącego przewodu"})
                dt.Rows.Add(New Object() {"2", "Pokrywa"})
                dt.Rows.Add(New Object() {"3", "Krajowa rzędna niwelacyjna"})
                dt.Rows.Add(New Object() {"4", "Lokalna rzędna niwelacyjna"})
                dt.Rows.Add(New Object() {"5", "Inne – szczegóły powinny być zapisane"})
            Case "SI_WaterDrainage"
                dt.Rows.Add(New Object() {"A", "Brak dzialań"})
                dt.Rows.Add(New Object() {"B", "Napływ zamknięty od góry"})
                dt.Rows.Add(New Object() {"C", "Napływ częsciowo zamknięty od góry "})
                dt.Rows.Add(New Object() {"Z", "Inne – szczegóły powinny być zapisane"})
        End Select
        ' Marks every added row as Unchanged, so the bound table starts with no pending row
        ' changes.
        dt.AcceptChanges()
        ' Passing Nothing as the data member binds the table itself rather than a child relation.
        ' The grid columns used below exist only after this binding, so the layout lines must stay
        ' after it.
        c.SetDataBinding(dt, Nothing)
        ' With these two members set, assigning a code such as "B" to the combo's Value selects
        ' the row whose label is shown, and picking a row writes its code back.
        c.ValueMember = "ID"
        c.DisplayMember = "Value"
        ' Band 0 is the single band produced by binding a flat table. Hiding ID leaves only the
        ' label visible in the drop-down, while ID still supplies the value.
        c.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' A fixed width of 400 is set so the longer labels, such as the unidentified-material
        ' text, fit without being cut.
        c.DisplayLayout.Bands(0).Columns("Value").Width = 400
        ' The header caption is cleared, so the single visible column shows no "Value" heading
        ' above the list.
        c.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' These font settings go on the whole display layout, so both the drop-down rows and the
        ' edit portion render bold at 25 points.
        c.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        c.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        ' Ownership passes to the caller, who must add the combo to a form or grid.
        Return c
    End Function


End Class
