''' <summary>
''' Only holds the selected ids. Nothing here checks them or links them together.
''' </summary>
Public Class currentSection

    Public projectID As String 'Cp
    Public sectionID As String 'current Section Cp 
    Public sectionInspectionID As String ' the current Section Inspection in Tv.SelectedNode...
    Public SectionInspectionObservationID As String ' in the datagrid...

End Class
