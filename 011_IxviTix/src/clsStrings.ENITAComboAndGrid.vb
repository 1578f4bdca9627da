' Turns a field name into a fixed list of code/label pairs for drop-down editing. ENITA_FillCombo
' and ENITA_FillGrid run the same kind of Select Case on the field name and fill a new two-column
' string DataTable with hard-coded rows. The first binds that table to a new UltraCombo and styles
' it, while the second returns the table itself. Neither method reads a database or keeps state
' between calls, so each call builds a fresh table and the calls can come in any order. The rows
' are written out separately in each method, so changing a list in one method does not change it
' in the other.
#Region "IMPORTS"

Imports System.Data.SqlClient
Imports TORLATIX.Tech.CS.Enums

#End Region 'IMPORTS

Partial Public Class clsStrings

#Region "PROPERTIES"

#End Region 'PROPERTIES

#Region "FUNCTIONS"

    ''' <summary>
    ''' Popola uno UltraDropDown per il campo indicato 
    ''' </summary>
    ''' <param name="field">nome del campo da popolare</param>
    Public Function ENITA_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        ' The combo is created on every call and handed back to the caller, who owns it from then
        ' on; nothing here keeps a reference to it.
        Dim COCombo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim Valuelist As New clsValuelist
        Dim DTValuelist As New DataTable
        ' Both columns are strings, so even numeric codes such as "32" are stored and compared as
        ' text; ENITA_FillGrid names its first column "Key" instead of "ID".
        DTValuelist.Columns.Add("ID", GetType(String))
        DTValuelist.Columns.Add("Value", GetType(String))
        ' The field name must match a Case label exactly. A name with no Case leaves the table
        ' with its two columns and no rows, so the caller gets a combo with an empty list and no
        ' error.
        Select Case field

            ' The first column holds the short code that becomes the combo's Value, and the second
            ' holds the label the user sees; for example, choosing "canale pubblico" gives the
            ' value "PU".
            Case "S_SectionType"
                DTValuelist.Rows.Add(New Object() {"PR", "allacciamento privato"})
                DTValuelist.Rows.Add(New Object() {"PU", "canale pubblico"})
            Case "S_SectionUse"
                DTValuelist.Rows.Add(New Object() {"A", "fognatura solo per acque nere"})
                DTValuelist.Rows.Add(New Object() {"B", "fognatura acque meteoriche"})
                DTValuelist.Rows.Add(New Object() {"C", "fognatura acque miste"})
                DTValuelist.Rows.Add(New Object() {"D", "acque scarico industriale"})
                DTValuelist.Rows.Add(New Object() {"E", "corso d'acqua canalizzato"})
                DTValuelist.Rows.Add(New Object() {"Z", "altro utilizzo"})
            ' Rows appear in the order they are added, not sorted by code, so the list shows B
            ' "circolare" first and A "rettangolare" second.
            Case "S_PipeShape"
                DTValuelist.Rows.Add(New Object() {"B", "circolare"})
                DTValuelist.Rows.Add(New Object() {"A", "rettangolare"})
                DTValuelist.Rows.Add(New Object() {"E", "esagonale"})
                DTValuelist.Rows.Add(New Object() {"D", "ovale"})
                DTValuelist.Rows.Add(New Object() {"C", "triangolare"})
                DTValuelist.Rows.Add(New Object() {"Z", "altra forma"})
            ' Codes in this list are two or three characters long, for example "PVC", so anything
            ' that stores the chosen value must hold at least three characters.
            Case "S_PipeMaterial"
                DTValuelist.Rows.Add(New Object() {"AA", "cemento amianto"})
                DTValuelist.Rows.Add(New Object() {"AG", "calcestruzzo normale"})
                DTValuelist.Rows.Add(New Object() {"AB", "catrame"})
                DTValuelist.Rows.Add(New Object() {"AO", "acciaio incatramato duttile"})
                DTValuelist.Rows.Add(New Object() {"AT", "resina epossilica"})
                DTValuelist.Rows.Add(New Object() {"AK", "cemento fibrato"})
                DTValuelist.Rows.Add(New Object() {"AN", "ghisa grigia"})
                DTValuelist.Rows.Add(New Object() {"AM", "acciaio incatramato"})
                DTValuelist.Rows.Add(New Object() {"AR", "muratura"})
                DTValuelist.Rows.Add(New Object() {"AU", "resina poliestre"})
                DTValuelist.Rows.Add(New Object() {"PE", "PE"})
                DTValuelist.Rows.Add(New Object() {"PP", "PP"})
                DTValuelist.Rows.Add(New Object() {"PVC", "Polyvinylchlorid"})
                DTValuelist.Rows.Add(New Object() {"AP", "acciaio"})
                DTValuelist.Rows.Add(New Object() {"AE", "gres ceramico"})
                DTValuelist.Rows.Add(New Object() {"AZ", "materiale non identificato"})
            ' Codes and labels are the same text, listed smallest first. Because they are strings,
            ' sorting by the code would put "100" before "32", so the insertion order is what
            ' keeps the list in numeric order.
            Case "S_PipeDia"
                DTValuelist.Rows.Add(New Object() {"32", "32"})
                DTValuelist.Rows.Add(New Object() {"40", "40"})
                DTValuelist.Rows.Add(New Object() {"50", "50"})
                DTValuelist.Rows.Add(New Object() {"60", "60"})
                DTValuelist.Rows.Add(New Object() {"75", "75"})
                DTValuelist.Rows.Add(New Object() {"90", "90"})
                DTValuelist.Rows.Add(New Object() {"100", "100"})
                DTValuelist.Rows.Add(New Object() {"110", "110"})
                DTValuelist.Rows.Add(New Object() {"125", "125"})
                DTValuelist.Rows.Add(New Object() {"150", "150"})
                DTValuelist.Rows.Add(New Object() {"200", "200"})
                DTValuelist.Rows.Add(New Object() {"250", "250"})
                DTValuelist.Rows.Add(New Object() {"300", "300"})
                DTValuelist.Rows.Add(New Object() {"315", "315"})
                DTValuelist.Rows.Add(New Object() {"350", "350"})
            Case "S_PipeWidth"
                DTValuelist.Rows.Add(New Object() {"32", "32"})
                DTValuelist.Rows.Add(New Object() {"40", "40"})
                DTValuelist.Rows.Add(New Object() {"50", "50"})
                DTValuelist.Rows.Add(New Object() {"60", "60"})
                DTValuelist.Rows.Add(New Object() {"75", "75"})
                DTValuelist.Rows.Add(New Object() {"90", "90"})
                DTValuelist.Rows.Add(New Object() {"100", "100"})
                DTValuelist.Rows.Add(New Object() {"110", "110"})
                DTValuelist.Rows.Add(New Object() {"125", "125"})
                DTValuelist.Rows.Add(New Object() {"150", "150"})
                DTValuelist.Rows.Add(New Object() {"200", "200"})
                DTValuelist.Rows.Add(New Object() {"250", "250"})
                DTValuelist.Rows.Add(New Object() {"300", "300"})
                DTValuelist.Rows.Add(New Object() {"315", "315"})
                DTValuelist.Rows.Add(New Object() {"350", "350"})
            ' The stored value is the letter, "A" for "Si" and "B" for "Non", not a boolean.
            Case "SI_Cleaned"
                DTValuelist.Rows.Add(New Object() {"A", "Si"})
                DTValuelist.Rows.Add(New Object() {"B", "Non"})
            Case "S_SectionType"
                DTValuelist.Rows.Add(New Object() {"A", "A"})
                DTValuelist.Rows.Add(New Object() {"B", "B"})
                DTValuelist.Rows.Add(New Object() {"C", "C"})
                DTValuelist.Rows.Add(New Object() {"Z", "Not known"})
            Case "S_Location"
                DTValuelist.Rows.Add(New Object() {"A", "Main road - urban"})
                DTValuelist.Rows.Add(New Object() {"B", "Main road - suburban"})
                DTValuelist.Rows.Add(New Object() {"C", "Light Road"})
                DTValuelist.Rows.Add(New Object() {"D", "Footpath or verger"})
                DTValuelist.Rows.Add(New Object() {"E", "Fields"})
            ' Direction codes are D and U, unlike the A to Z letters that most other lists use.
            Case "SI_InspectionDir"
                DTValuelist.Rows.Add(New Object() {"D", "Nel flusso"})
                DTValuelist.Rows.Add(New Object() {"U", "Contro il flusso"})
        End Select
        ' AcceptChanges marks every added row as Unchanged, so code that later asks the table for
        ' pending changes through GetChanges or RowState sees none from this loading step.
        DTValuelist.AcceptChanges()

        ' Passing Nothing as the data member binds the table itself. The band and its ID and Value
        ' columns exist only after this call, so the layout lines below must come after it.
        COCombo.SetDataBinding(DTValuelist, Nothing)
        ' ValueMember and DisplayMember must match the column names created above; renaming "ID"
        ' or "Value" in one place and not the other breaks the binding.
        COCombo.ValueMember = "ID"
        COCombo.DisplayMember = "Value"
        ' Hiding ID leaves one visible column, so the drop-down shows only labels while the
        ' combo's Value still returns the code.
        COCombo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        COCombo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        ' The blank caption removes any header text above the single visible label column.
        COCombo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""

        ' Setting the font on the layout appearance makes every row of the drop-down bold at 25
        ' points, not just one column.
        COCombo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        COCombo.DisplayLayout.Appearance.FontData.SizeInPoints = 25
        Return COCombo
    End Function
    ''' <summary>
    ''' Builds the same kind of code/label table as ENITA_FillCombo for the given field and returns
    ''' it without any control, for callers that bind or look up the pairs themselves. The first
    ''' column is named "Key", so lookups by column name must use "Key", not "ID".
    ''' </summary>
    Public Function ENITA_FillGrid(ByVal field As String) As DataTable
        Dim COCombo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim Valuelist As New clsValuelist
        Dim DTValuelist As New DataTable
        DTValuelist.Columns.Add("Key", GetType(String))
        DTValuelist.Columns.Add("Value", GetType(String))
        ' As in ENITA_FillCombo, a field name with no matching Case returns a table with the Key
        ' and Value columns and zero rows, which callers can detect with Rows.Count.
        Select Case field
            Case "S_SectionType"
                DTValuelist.Rows.Add(New Object() {"PR", "allacciamento privato"})
                DTValuelist.Rows.Add(New Object() {"PU", "canale pubblico"})
            Case "S_SectionUse"
                DTValuelist.Rows.Add(New Object() {"A", "fognatura solo per acque nere"})
                DTValuelist.Rows.Add(New Object() {"B", "fognatura acque meteoriche"})
                DTValuelist.Rows.Add(New Object() {"C", "fognatura acque miste"})
                DTValuelist.Rows.Add(New Object() {"D", "acque scarico industriale"})
                DTValuelist.Rows.Add(New Object() {"E", "corso d'acqua canalizzato"})
                DTValuelist.Rows.Add(New Object() {"Z", "altro utilizzo"})
            Case "S_PipeShape"
                DTValuelist.Rows.Add(New Object() {"B", "circolare"})
                DTValuelist.Rows.Add(New Object() {"A", "rettangolare"})
                DTValuelist.Rows.Add(New Object() {"E", "esagonale"})
                DTValuelist.Rows.Add(New Object() {"D", "ovale"})
                DTValuelist.Rows.Add(New Object() {"C", "triangolare"})
                DTValuelist.Rows.Add(New Object() {"Z", "altra forma"})
            Case "S_PipeMaterial"
                DTValuelist.Rows.Add(New Object() {"AA", "cemento amianto"})
                DTValuelist.Rows.Add(New Object() {"AG", "calcestruzzo normale"})
                DTValuelist.Rows.Add(New Object() {"AB", "catrame"})
                DTValuelist.Rows.Add(New Object() {"AO", "acciaio incatramato duttile"})
                DTValuelist.Rows.Add(New Object() {"AT", "resina epossilica"})
                DTValuelist.Rows.Add(New Object() {"AK", "cemento fibrato"})
                DTValuelist.Rows.Add(New Object() {"AN", "ghisa grigia"})
                DTValuelist.Rows.Add(New Object() {"AM", "acciaio incatramato"})
                DTValuelist.Rows.Add(New Object() {"AR", "muratura"})
                DTValuelist.Rows.Add(New Object() {"AU", "resina poliestre"})
                DTValuelist.Rows.Add(New Object() {"PE", "PE"})
                DTValuelist.Rows.Add(New Object() {"PP", "PP"})
                DTValuelist.Rows.Add(New Object() {"PVC", "Polyvinylchlorid"})
                DTValuelist.Rows.Add(New Object() {"AP", "acciaio"})
                DTValuelist.Rows.Add(New Object() {"AE", "gres ceramico"})
                DTValuelist.Rows.Add(New Object() {"AZ", "materiale non identificato"})
            ' These diameter rows repeat the ones in ENITA_FillCombo, so a size added to only one
            ' method shows up in the combo or the grid list, but not both.
            Case "S_PipeDia"
                DTValuelist.Rows.Add(New Object() {"32", "32"})
                DTValuelist.Rows.Add(New Object() {"40", "40"})
                DTValuelist.Rows.Add(New Object() {"50", "50"})
                DTValuelist.Rows.Add(New Object() {"60", "60"})
                DTValuelist.Rows.Add(New Object() {"75", "75"})
                DTValuelist.Rows.Add(New Object() {"90", "90"})
                DTValuelist.Rows.Add(New Object() {"100", "100"})
                DTValuelist.Rows.Add(New Object() {"110", "110"})
                DTValuelist.Rows.Add(New Object() {"125", "125"})
                DTValuelist.Rows.Add(New Object() {"150", "150"})
                DTValuelist.Rows.Add(New Object() {"200", "200"})
                DTValuelist.Rows.Add(New Object() {"250", "250"})
                DTValuelist.Rows.Add(New Object() {"300", "300"})
                DTValuelist.Rows.Add(New Object() {"315", "315"})
                DTValuelist.Rows.Add(New Object() {"350", "350"})
            Case "S_PipeWidth"
                DTValuelist.Rows.Add(New Object() {"32", "32"})
                DTValuelist.Rows.Add(New Object() {"40", "40"})
                DTValuelist.Rows.Add(New Object() {"50", "50"})
                DTValuelist.Rows.Add(New Object() {"60", "60"})
                DTValuelist.Rows.Add(New Object() {"75", "75"})
                DTValuelist.Rows.Add(New Object() {"90", "90"})
                DTValuelist.Rows.Add(New Object() {"100", "100"})
                DTValuelist.Rows.Add(New Object() {"110", "110"})
                DTValuelist.Rows.Add(New Object() {"125", "125"})
                DTValuelist.Rows.Add(New Object() {"150", "150"})
                DTValuelist.Rows.Add(New Object() {"200", "200"})
                DTValuelist.Rows.Add(New Object() {"250", "250"})
                DTValuelist.Rows.Add(New Object() {"300", "300"})
                DTValuelist.Rows.Add(New Object() {"315", "315"})
                DTValuelist.Rows.Add(New Object() {"350", "350"})
            Case "SI_Cleaned"
                DTValuelist.Rows.Add(New Object() {"A", "Si"})
                DTValuelist.Rows.Add(New Object() {"B", "Non"})
            Case "S_Location"
                DTValuelist.Rows.Add(New Object() {"A", "Main road - urban"})
                DTValuelist.Rows.Add(New Object() {"B", "Main road - suburban"})
                DTValuelist.Rows.Add(New Object() {"C", "Light Road"})
                DTValuelist.Rows.Add(New Object() {"D", "Footpath or verger"})
                DTValuelist.Rows.Add(New Object() {"E", "Fields"})
            Case "SI_InspectionDir"
                DTValuelist.Rows.Add(New Object() {"D", "Nel flusso"})
                DTValuelist.Rows.Add(New Object() {"U", "Contro il flusso"})
        End Select
        ' The rows leave this method in the Unchanged state, so the returned table reports no
        ' pending changes until the caller edits it.
        DTValuelist.AcceptChanges()
        Return DTValuelist
    End Function

#End Region 'FUNCTIONS

End Class
