' Holds the Portuguese setup for a shared strings class. POR_fillFields sets the default template
' and catalog names and rebuilds arrClsField with twenty field descriptors, each with a key, a
' Portuguese caption, a length and a type name. POR_FillCombo takes one of those keys and returns
' a new Infragistics UltraCombo. The combo is bound to a two-column table of codes and display
' texts. Because a field's Key string is the value the Select Case matches, a field's Key must
' stay in step with its Case label for the field to get its list.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl

Partial Public Class clsStrings

    ''' <summary>
    ''' Fills the shared P_ and SI_ settings and field descriptors for the Portuguese variant.
    ''' Calling it again resets the array and rewrites the same values.
    ''' </summary>
    Public Sub POR_fillFields()
        P_Language = "Portugal"

        ' The section and satellite defaults share one template name and one catalog file.
        P_DefTemplateSection = "Portugal"
        P_DefCatalogSection = "Portugal.mdb"
        P_DefTemplateSat = "Portugal"
        P_DefCatalogSat = "Portugal.mdb"

        ' The MH defaults use the same template as the other defaults but their own catalog file.
        P_DefTemplateMH = "Portugal"
        P_DefCatalogMH = "MH.mdb"


        SI_CatName = "Portugal.mdb"
        SI_InspTemplate = "Portugal"


        ' Upper bound 19 gives twenty slots, indexes 0 to 19. ReDim without Preserve drops any
        ' entries left by an earlier call, so every slot must be assigned again below.
        ReDim arrClsField(19)

        ' The array index sets the field order. Each Key repeats the member name so that the key
        ' can be passed straight to POR_FillCombo.
        arrClsField(0) = S_City
        S_City.Key = "S_City"
        S_City.Caption = "Lugar/Ciudad"
        S_City.Length = 50
        S_City.Type = "String"

        arrClsField(1) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Rua"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        ' A "List" field with Length 1 matches the one-letter codes that POR_FillCombo supplies
        ' for this key, for example "A" for the mixed network.
        arrClsField(2) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Tipo Rede"
        S_SectionUse.Length = 1
        S_SectionUse.Type = "List"

        ' Although typed "Int", this field also has a fixed list in POR_FillCombo. Length 4 is
        ' enough for every value listed there, the largest being 530.
        arrClsField(3) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Diametro/Altura [mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        ' Width uses the same type and length as diameter, and POR_FillCombo gives it the
        ' identical list of sizes.
        arrClsField(4) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Largura [mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        arrClsField(5) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Caixa Montante"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(6) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Formato do tubo"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"

        arrClsField(7) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Caixa Jusante"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"


        ' The material codes offered in POR_FillCombo are single letters from B to L, which fits
        ' within Length 3.
        arrClsField(8) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Material"
        S_PipeMaterial.Length = 3
        S_PipeMaterial.Type = "List"

        arrClsField(9) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Nome da secção"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        arrClsField(10) = S_Zone
        S_Zone.Key = "S_Zone"
        S_Zone.Caption = "Lugar de inspeccao"
        S_Zone.Length = 1
        S_Zone.Type = "List"


        arrClsField(11) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        ' The direction codes are "U" and "D", one character each, which matches Length 1.
        arrClsField(12) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Dir. da Inspeccao"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(13) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operador"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        arrClsField(14) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Data"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        arrClsField(15) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Hora"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(16) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Limpeza"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        arrClsField(17) = SI_Weather
        SI_Weather.Key = "SI_Weather"
        SI_Weather.Caption = "Tempo"
        SI_Weather.Length = 1
        SI_Weather.Type = "List"

        ' The inspected length is the only "Double" field here.
        arrClsField(18) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Rota inspecionado"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"

        ' The comment field has the largest length in the array, 500.
        arrClsField(19) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Comentário"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"
    End Sub

    ''' <summary>
    ''' Builds a new, unshared combo on each call, so the caller owns the returned control. A field
    ''' name with no matching Case still returns a fully configured combo whose table has both
    ''' columns and no rows.
    ''' </summary>
    Public Function POR_FillCombo(ByVal field As String) As UltraCombo
        Dim myDataTable As DataTable
        Dim comboList As UltraCombo = New UltraCombo()
        myDataTable = New DataTable()
        ' Both columns are strings, so numeric entries such as pipe sizes are stored as text like
        ' "300" and not as numbers.
        myDataTable.Columns.Add("ID", GetType(String))
        myDataTable.Columns.Add("Value", GetType(String))


        ' Each Case adds rows in display order. The first element of each pair goes into ID and
        ' the second into Value.
        Select Case field
            Case "S_SectionUse"
                myDataTable.Rows.Add(New [Object]() {"A", "Rede mista (fecais/pluviais)"})
                myDataTable.Rows.Add(New [Object]() {"B", "Rede de fecais"})
                myDataTable.Rows.Add(New [Object]() {"C", "Rede de pluviais"})
                myDataTable.Rows.Add(New [Object]() {"D", "Rede de drenagem"})
                myDataTable.Rows.Add(New [Object]() {"E", "Culverted watercourse"})
                myDataTable.Rows.Add(New [Object]() {"F", "Rede de água potável"})

            ' The shape codes are letters, not abbreviations of the Portuguese texts, for example
            ' "R" for oblong and "T" for egg-shaped.
            Case "S_PipeShape"
                myDataTable.Rows.Add(New [Object]() {"C", "Rodada"})
                myDataTable.Rows.Add(New [Object]() {"O", "Oval"})
                myDataTable.Rows.Add(New [Object]() {"R", "Oblongo"})
                myDataTable.Rows.Add(New [Object]() {"T", "ovóide"})

            Case "S_PipeMaterial"
                myDataTable.Rows.Add(New [Object]() {"B", "aço"})
                myDataTable.Rows.Add(New [Object]() {"C", "cimento"})
                myDataTable.Rows.Add(New [Object]() {"D", "fibrocimento"})
                myDataTable.Rows.Add(New [Object]() {"E", "fundição"})
                myDataTable.Rows.Add(New [Object]() {"F", "fundição grês"})
                myDataTable.Rows.Add(New [Object]() {"G", "grês"})
                myDataTable.Rows.Add(New [Object]() {"H", "betão"})
                myDataTable.Rows.Add(New [Object]() {"I", "betão armado"})
                myDataTable.Rows.Add(New [Object]() {"J", "alvenaria"})
                myDataTable.Rows.Add(New [Object]() {"K", "plástico revestido"})
                myDataTable.Rows.Add(New [Object]() {"L", "PVC"})

            ' ID and Value are the same, so the selected value equals the size shown in
            ' millimetres.
            Case "S_PipeDia"
                myDataTable.Rows.Add(New [Object]() {"75", "75"})
                myDataTable.Rows.Add(New [Object]() {"90", "90"})
                myDataTable.Rows.Add(New [Object]() {"100", "100"})
                myDataTable.Rows.Add(New [Object]() {"110", "110"})
                myDataTable.Rows.Add(New [Object]() {"125", "125"})
                myDataTable.Rows.Add(New [Object]() {"150", "150"})
                myDataTable.Rows.Add(New [Object]() {"160", "160"})
                myDataTable.Rows.Add(New [Object]() {"180", "180"})
                myDataTable.Rows.Add(New [Object]() {"200", "200"})
                myDataTable.Rows.Add(New [Object]() {"225", "225"})
                myDataTable.Rows.Add(New [Object]() {"230", "230"})
                myDataTable.Rows.Add(New [Object]() {"250", "250"})
                myDataTable.Rows.Add(New [Object]() {"300", "300"})
                myDataTable.Rows.Add(New [Object]() {"315", "315"})
                myDataTable.Rows.Add(New [Object]() {"350", "350"})
                myDataTable.Rows.Add(New [Object]() {"375", "375"})
                myDataTable.Rows.Add(New [Object]() {"380", "380"})
                myDataTable.Rows.Add(New [Object]() {"400", "400"})
                myDataTable.Rows.Add(New [Object]() {"415", "415"})
                myDataTable.Rows.Add(New [Object]() {"430", "430"})
                myDataTable.Rows.Add(New [Object]() {"450", "450"})
                myDataTable.Rows.Add(New [Object]() {"480", "480"})
                myDataTable.Rows.Add(New [Object]() {"500", "500"})
                myDataTable.Rows.Add(New [Object]() {"530", "530"})

            ' This list repeats the diameter list entry for entry. Changing one list does not
            ' change the other.
            Case "S_PipeWidth"
                myDataTable.Rows.Add(New [Object]() {"75", "75"})
                myDataTable.Rows.Add(New [Object]() {"90", "90"})
                myDataTable.Rows.Add(New [Object]() {"100", "100"})
                myDataTable.Rows.Add(New [Object]() {"110", "110"})
                myDataTable.Rows.Add(New [Object]() {"125", "125"})
                myDataTable.Rows.Add(New [Object]() {"150", "150"})
                myDataTable.Rows.Add(New [Object]() {"160", "160"})
                myDataTable.Rows.Add(New [Object]() {"180", "180"})
                myDataTable.Rows.Add(New [Object]() {"200", "200"})
                myDataTable.Rows.Add(New [Object]() {"225", "225"})
                myDataTable.Rows.Add(New [Object]() {"230", "230"})
                myDataTable.Rows.Add(New [Object]() {"250", "250"})
                myDataTable.Rows.Add(New [Object]() {"300", "300"})
                myDataTable.Rows.Add(New [Object]() {"315", "315"})
                myDataTable.Rows.Add(New [Object]() {"350", "350"})
                myDataTable.Rows.Add(New [Object]() {"375", "375"})
                myDataTable.Rows.Add(New [Object]() {"380", "380"})
                myDataTable.Rows.Add(New [Object]() {"400", "400"})
                myDataTable.Rows.Add(New [Object]() {"415", "415"})
                myDataTable.Rows.Add(New [Object]() {"430", "430"})
                myDataTable.Rows.Add(New [Object]() {"450", "450"})
                myDataTable.Rows.Add(New [Object]() {"480", "480"})
                myDataTable.Rows.Add(New [Object]() {"500", "500"})
                myDataTable.Rows.Add(New [Object]() {"530", "530"})

            Case "S_SectionType"
                myDataTable.Rows.Add(New [Object]() {"A", "A"})
                myDataTable.Rows.Add(New [Object]() {"B", "B"})
                myDataTable.Rows.Add(New [Object]() {"C", "C"})
                myDataTable.Rows.Add(New [Object]() {"Z", "Not known"})

            Case "S_Location"
                myDataTable.Rows.Add(New [Object]() {"A", "Main road - urban"})
                myDataTable.Rows.Add(New [Object]() {"B", "Main road - suburban"})
                myDataTable.Rows.Add(New [Object]() {"C", "Light Road"})
                myDataTable.Rows.Add(New [Object]() {"D", "Footpath or verger"})
                myDataTable.Rows.Add(New [Object]() {"E", "Fields"})

            ' Lining codes run from two to three letters, for example "BL" and "XXX". The ID
            ' column accepts any string length.
            Case "S_Lining"
                myDataTable.Rows.Add(New [Object]() {"BL", "Bitumen"})
                myDataTable.Rows.Add(New [Object]() {"CL", "Cement"})
                myDataTable.Rows.Add(New [Object]() {"IS", "Soft inversion type liner"})
                myDataTable.Rows.Add(New [Object]() {"PL", "Plastic"})
                myDataTable.Rows.Add(New [Object]() {"RL", "Resin"})
                myDataTable.Rows.Add(New [Object]() {"XXX", "Other"})
                myDataTable.Rows.Add(New [Object]() {"ZZZ", "Not known"})

            ' Only two directions are offered. "U" shows as against the flow and "D" as with the
            ' flow.
            Case "SI_InspectionDir"
                myDataTable.Rows.Add(New [Object]() {"U", "contra o fluxo"})
                myDataTable.Rows.Add(New [Object]() {"D", "na direcção do fluxo"})

            Case "SI_ReasonOfInspection"
                'A: Vistoria especifica de Sistema relacionado com as condições estruturais ou de serviço de deficiência
                'B: Vistoria Especifica de Sistemas relacionado com infiltração
                'C: Avaliação da Reparação ou renovação do trabalho concluído
                'D: Pré-adopção – obras Novas ou para adopção (SfA)
                'E: Pré-aceitação – novos sistemas construídos (contrato directo) por construtoras de esgotos
                'F: Vistoria por amostragem para determinar a condição das infra-estruturas
                'G: Associado com o futuro programa de reabilitação, incluindo o Planeamento de Área de drenagem
                'H: Reavaliação por qualquer motivo
                'X: Outro (indicar nos comentários livres)
                'Z: Desconhecido


                myDataTable.Rows.Add(New [Object]() {"A", "Specific problems on the sewer system related to strucutral or service condition defects"})
                ' These codes follow the letters of the Portuguese list in the comment above, but
                ' the texts shown are in English.
                myDataTable.Rows.Add(New [Object]() {"B", "Specific problems on the sewer system related to infiltration"})
                myDataTable.Rows.Add(New [Object]() {"C", "Assessment of complete remedial or renovation works"})
                myDataTable.Rows.Add(New [Object]() {"D", "Pre-adoption - normally new sewers for adoption (SfA)"})
                myDataTable.Rows.Add(New [Object]() {"E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers"})
                myDataTable.Rows.Add(New [Object]() {"F", "Sample survey to determine asset condition"})
                myDataTable.Rows.Add(New [Object]() {"G", "Associated with future capital scheme including Drainage Area Planning"})
                myDataTable.Rows.Add(New [Object]() {"H", "REsurvey for any reason"})
                myDataTable.Rows.Add(New [Object]() {"X", "Other (state in Comments)"})
                myDataTable.Rows.Add(New [Object]() {"Z", "Not known"})

            ' The stored codes "Y" and "N" are not translated; only the display texts are
            ' Portuguese.
            Case "SI_Cleaned"
                myDataTable.Rows.Add(New [Object]() {"Y", "sim"})
                myDataTable.Rows.Add(New [Object]() {"N", "Não"})

            ' The weather codes run from A to F, each a single letter, matching Length 1 of
            ' SI_Weather.
            Case "SI_Weather"
                myDataTable.Rows.Add(New [Object]() {"A", "Encoberto"})
                myDataTable.Rows.Add(New [Object]() {"B", "Trovoada"})
                myDataTable.Rows.Add(New [Object]() {"C", "Chuviscos"})
                myDataTable.Rows.Add(New [Object]() {"D", "Chuva"})
                myDataTable.Rows.Add(New [Object]() {"E", "neve"})
                myDataTable.Rows.Add(New [Object]() {"F", "limpo, seco"})
        End Select

        ' Marks the new rows as Unchanged, so the table does not report them as pending additions.
        myDataTable.AcceptChanges()
        ' vbNullString as the data member binds the combo to the table itself. Band 0 therefore
        ' gets the columns ID and Value.
        comboList.SetDataBinding(myDataTable, vbNullString)

        ' The combo's value is the code and its text is the description. For example, picking
        ' "aço" in the material list yields "B".
        comboList.ValueMember = "ID"
        comboList.DisplayMember = "Value"

        ' These lookups by name depend on the columns created above. They work even when no Case
        ' matched, because the columns exist without rows.
        comboList.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' The dropdown shows only the description column, 400 wide and with a blank header.
        comboList.DisplayLayout.Bands(0).Columns("Value").Width = 400
        comboList.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' Bold text at 25 points applies to the whole dropdown layout.
        comboList.DisplayLayout.Appearance.FontData.Bold = DefaultableBoolean.[True]
        comboList.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        ' The caller receives the bound control. The DataTable behind it stays reachable only
        ' through the binding.
        Return comboList
    End Function

End Class
