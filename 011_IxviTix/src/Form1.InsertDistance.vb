' Starts the distance step of recording an observation by hiding the back button and observation
' grid. It then either opens a keypad bound to UltraTextEditor2 for manual entry, in feet under
' PACP4 and metres otherwise, or calls insertObservation on the current project database directly.
Imports TORLATIX.Tech.CS
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Nini.Config
Imports Nini.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Public Sub insertDistance(Optional ByVal JOBS As Integer = 0)
        Try
            ButtonBack.Visible = False
            UltraGridObs.Text = ""
            stephirarchy = 1
            UltraGridObs.Visible = False

            ' The keypad opens only when manual distance is enabled and DE is "-". Any other
            ' combination skips manual entry.
            If DistanceManual = 1 And DE = "-" Then

                If Standard = "PACP4" Then
                    Dim frm As New frmNumPad(Me, "[feet]", Nothing, UltraTextEditor2, 0)
                    'manual insertion   

                    frm.Show()
                Else

                    ' Under PACP4, JOBS is ignored and the keypad always gets 0.
                    If JOBS = 1 Then
                        Dim frm As New frmNumPad(Me, "[m]", Nothing, UltraTextEditor2, 1)
                        'manual insertion  
                        frm.Show()
                    Else
                        Dim frm As New frmNumPad(Me, "[m]", Nothing, UltraTextEditor2, 0)
                        'manual insertion   
                        frm.Show()
                    End If
                End If

            Else
                ' JOBS is compared with a String here, and VB conversion makes this behave like
                ' JOBS = 1.
                If JOBS = "1" Then
                    insertObservation(currentprojectDB, currentprojectName + ".mdb", cS.sectionInspectionID, 1)
                Else

                    insertObservation(currentprojectDB, currentprojectName + ".mdb", cS.sectionInspectionID, 0)
                End If

            End If
        Catch ex As Exception
            ' Errors are logged, not rethrown, so a failure leaves the grid and back button
            ' hidden.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        End Try

    End Sub

End Class
