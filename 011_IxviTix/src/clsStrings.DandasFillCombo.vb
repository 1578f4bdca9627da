' Builds a ready-to-use Infragistics drop-down whose rows are a fixed list of code and label
' pairs, chosen by a field name. One Select Case branch fills a two-column DataTable of ID and
' Value strings. The table is then committed and bound to a new UltraCombo that stores the ID and
' shows the Value. Each call creates a fresh table and control, so nothing is shared between calls
' and the caller owns the returned combo.
Imports IxviTix.clsConfig
Imports Infragistics.Win

Partial Public Class clsStrings

#Region "FELTER"

#End Region

    ''' <summary>
    ''' The field name is matched against literal strings by Select Case. An unmatched name falls
    ''' through every case and yields a combo bound to an empty table. Its ID and Value columns
    ''' still exist, so the layout lines below still find them.
    ''' </summary>
    Public Function Dandas_FillCombo(ByVal [field] As String) As UltraWinGrid.UltraCombo

        Dim myCombo As New UltraWinGrid.UltraCombo
        Dim myValuelist As New clsValuelist
        Dim dT As DataTable

        ' Both columns are String, so numeric-looking codes such as "100" or "50" are stored as
        ' text, and the value read back from the combo is a string.
        dT = New DataTable
        dT.Columns.Add("ID", GetType(String))
        dT.Columns.Add("Value", GetType(String))

        Select Case [field]

            ' Codes in many lists carry a W prefix with gaps in the numbering. W50 paired with
            ' "Andet" recurs across several lists, so the same stored code can come from different
            ' fields.
            Case "S_System" 'RØR SYSTEM
                dT.Rows.Add("W1", "Spildevand")
                dT.Rows.Add("W2", "Regnvand")
                dT.Rows.Add("W3", "Fælles")
                dT.Rows.Add("W4", "Dræn")
                dT.Rows.Add("W50", "Andet")

            Case "S_PipeShape" ' RØR FORM
                dT.Rows.Add("W1", "ø")
                dT.Rows.Add("W2", "v")
                dT.Rows.Add("W3", "e")
                dT.Rows.Add("W4", "o")
                dT.Rows.Add("W5", "f")

            ' The key strings here, including the Spare ones, must match the caller's field names
            ' exactly for a list to load.
            Case "SI_Spare2" 'RØR PROFIL
                dT.Rows.Add("W1", "Cirkulær")
                dT.Rows.Add("W2", "Spidsbundet")
                dT.Rows.Add("W3", "Ægformet")
                dT.Rows.Add("W4", "Øjestensformet")
                dT.Rows.Add("W5", "Firkantet")
                dT.Rows.Add("W50", "Andet")

            Case "SI_Material" 'MATERIALE
                dT.Rows.Add("W0", "Uoplyst")
                dT.Rows.Add("W2", "Beton")
                dT.Rows.Add("W4", "Plast")
                dT.Rows.Add("W12", "Jern")
                dT.Rows.Add("W16", "Gl. Ler")
                dT.Rows.Add("W17", "Mursten")
                dT.Rows.Add("W18", "Foring")
                dT.Rows.Add("W50", "Andet")

            ' This list uses the single letters J and N as IDs instead of W codes, so stored
            ' values for this field differ in format from most others.
            Case "SI_InspectionDir" 'FILMNINGS RETNING
                dT.Rows.Add("J", "Medstrøms")
                dT.Rows.Add("N", "Modstrøms")

            ' ID and label are identical, so the stored value equals the shown number. This width
            ' list differs from SI_Dimension: for example 110 appears only there and 1300 only
            ' here.
            Case "S_PipeWidth" 'RØR DIAMETER
                dT.Rows.Add("100", "100")
                dT.Rows.Add("150", "150")
                dT.Rows.Add("200", "200")
                dT.Rows.Add("230", "230")
                dT.Rows.Add("250", "250")
                dT.Rows.Add("300", "300")
                dT.Rows.Add("310", "310")
                dT.Rows.Add("350", "350")
                dT.Rows.Add("400", "400")
                dT.Rows.Add("450", "450")
                dT.Rows.Add("500", "500")
                dT.Rows.Add("600", "600")
                dT.Rows.Add("700", "700")
                dT.Rows.Add("800", "800")
                dT.Rows.Add("900", "900")
                dT.Rows.Add("1000", "1000")
                dT.Rows.Add("1100", "1100")
                dT.Rows.Add("1200", "1200")
                dT.Rows.Add("1250", "1250")
                dT.Rows.Add("1300", "1300")


            Case "SI_Dimension" 'DIMENSION
                dT.Rows.Add("100", "100")
                dT.Rows.Add("110", "110")
                dT.Rows.Add("160", "160")
                dT.Rows.Add("200", "200")
                dT.Rows.Add("210", "210")
                dT.Rows.Add("230", "230")
                dT.Rows.Add("250", "250")
                dT.Rows.Add("300", "300")
                dT.Rows.Add("310", "310")
                dT.Rows.Add("315", "315")
                dT.Rows.Add("350", "350")
                dT.Rows.Add("400", "400")

            ' The start and end lists are identical copies. W50 is added after W58, so rows follow
            ' this insertion order rather than numeric order. An edit to one list must be repeated
            ' in the other to keep them alike.
            Case "S_StartNodeType" 'START KOTE BESKRIVELSE
                dT.Rows.Add("W0", "Uoplyst")
                dT.Rows.Add("W1", "Brønd")
                dT.Rows.Add("W2", "Bygværk")
                dT.Rows.Add("W3", "Tank")
                dT.Rows.Add("W4", "Punkt")
                dT.Rows.Add("W5", "Stiktilslutning")
                dT.Rows.Add("W55", "Vandlås")
                dT.Rows.Add("W57", "Ved skel")
                dT.Rows.Add("W58", "Jord")
                dT.Rows.Add("W50", "Andet")


            Case "S_EndNodeType" 'SLUT KOTE BESKRIVELSE
                dT.Rows.Add("W0", "Uoplyst")
                dT.Rows.Add("W1", "Brønd")
                dT.Rows.Add("W2", "Bygværk")
                dT.Rows.Add("W3", "Tank")
                dT.Rows.Add("W4", "Punkt")
                dT.Rows.Add("W5", "Stiktilslutning")
                dT.Rows.Add("W55", "Vandlås")
                dT.Rows.Add("W57", "Ved skel")
                dT.Rows.Add("W58", "Jord")
                dT.Rows.Add("W50", "Andet")

            Case "SI_Spare9" ' GRAVER
                dT.Rows.Add("W0", "Uoplyst")
                dT.Rows.Add("W3", "Opmålt")
                dT.Rows.Add("W4", "Aflæst")
                dT.Rows.Add("W5", "Oplyst")
                dT.Rows.Add("W6", "Skønnet")
                dT.Rows.Add("W50", "Andet")

            Case "SI_Spare8" ' DATO FRA
                dT.Rows.Add("W0", "Uoplyst")
                dT.Rows.Add("W3", "Konstateret")
                dT.Rows.Add("W4", "Aflæst")
                dT.Rows.Add("W5", "Oplyst")
                dT.Rows.Add("W6", "Skønnet")
                dT.Rows.Add("W50", "Andet")

            ' Codes here are bare numbers with no W prefix.
            Case "SI_InspMethod" 'VURDERINGS METODE
                dT.Rows.Add("1", "Drejbart kamera")
                dT.Rows.Add("2", "Ikke drejbart kamera")
                dT.Rows.Add("5", "Manuel Insp. m. håndholdt")
                dT.Rows.Add("50", "Andet")

            Case "SI_InUse" ' RØR STATUS
                dT.Rows.Add("W0", "Uoplyst")
                dT.Rows.Add("W1", "I brug")
                dT.Rows.Add("W3", "Afproppet/Ude af drift")
                dT.Rows.Add("W4", "Afprop. under insp.")
                dT.Rows.Add("W50", "Andet")

            Case "SI_Cleaned" 'BESKYLFT INDEN SYN
                dT.Rows.Add("J", "Ja")
                dT.Rows.Add("N", "Nej")

            ' This list uses W5, not W50, for "Andet", and it has no W4.
            Case "SI_Weather" 'VEJR PÅ SYNSTIDSPUNKT
                dT.Rows.Add("W1", "Tørvejr")
                dT.Rows.Add("W2", "Regnvejr")
                dT.Rows.Add("W3", "Snevejr")
                dT.Rows.Add("W5", "Andet")

            ' This list has no W50 entry.
            Case "SI_ReasonOfInspection" ' FORMÅL MED ANLÆGGET
                dT.Rows.Add("W1", "Driftspleje/Vedligehold./Fast")
                dT.Rows.Add("W2", "Tilsyn efter regn/Forberedelse")
                dT.Rows.Add("W3", "Tilstopning")
                dT.Rows.Add("W4", "Rotter")
                dT.Rows.Add("W5", "Oversvømmelse/Vand i kælder")
                dT.Rows.Add("W6", "Lugtgener")
                dT.Rows.Add("W7", "Rødder/Kemikalieudslip")
                dT.Rows.Add("W8", "Nyanlæg")
                dT.Rows.Add("W9", "Saneringsplanlægning")
                dT.Rows.Add("W10", "Offentlig overtagelse")
                dT.Rows.Add("W11", "Hussalg")

        End Select

        ' Marks every added row as Unchanged, so the table goes into binding with no pending Added
        ' row states.
        dT.AcceptChanges()

        With myCombo
            ' Binds to the table itself with no data member, so band 0 takes its columns from ID
            ' and Value.
            .SetDataBinding(dT, Nothing)

            .ValueMember = "ID"
            .DisplayMember = "Value"
            ' These name lookups rely on the column names added above. Renaming a column there
            ' without changing it here makes the lookup fail. Hiding ID leaves only Value visible
            ' in the drop-down.
            .DisplayLayout.Bands(0).Columns("ID").Hidden = True
            .DisplayLayout.Bands(0).Columns("Value").Width = 400
            .DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""

            ' The bold 25-point font is set on the whole display layout, so it applies to the list
            ' rows.
            .DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            .DisplayLayout.Appearance.FontData.SizeInPoints = 25

        End With

        ' The combo is returned without a parent, so the caller must place it on a form.
        Return myCombo

    End Function

End Class
