''' <summary>
''' Holds three public strings for one observation and has no behavior.
''' </summary>
Public Class clsCurrentObservation
    Public ObsCode As String
    Public ObsText As String
    Public ObsPreText As String
End Class
