Imports Nini.Config

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the program language: lang, [General] Language of the ini, the captions and status
    ''' texts from Translation.mdb (clsTranslator), and the field captions, catalogs and templates of
    ''' the current standard in langSettings.
    ''' </summary>
    Public Sub Setlanguage(ByVal code As String)
        lang = code
        Try
            Dim translator As New clsTranslator
            translator.setLanguage(code)
            translator.setCaption("Form1")
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

        Try
            If Standard = "ISY_XML" Or Standard = "DECH" Then
                langSettings.ISYBAU_XMLfillFields()
            ElseIf Standard = "ENFR" Then
                langSettings.ENFR_fillFields()
            ElseIf Standard = "DWA149" Then
                langSettings.DWA149_fillFields()
            ElseIf Standard = "TV3" Then
                langSettings.TV3_fillFields()
            ElseIf Standard = "PACP4" Then
                langSettings.PACP4_fillFields()
            ElseIf Standard = "AC" Then
                langSettings.VentilationfillFields()
            ElseIf Standard = "POR" Then
                langSettings.POR_fillFields()
            ElseIf Standard = "ENITA" Then
                langSettings.ENITA_fillFields()
            ElseIf Standard = "NEN" Then
                langSettings.BENEfillFields()
            ElseIf Standard = "NORVAR" Then
                langSettings.NORVAR_fillFields()
            ElseIf Standard = "Dandas" Then
                langSettings.Dandas_fillFields()
            ElseIf Standard = "JP" Then
                langSettings.JP_fillFields()
            ElseIf Standard = "FIN" Then
                langSettings.FIN_fillFields()
            ElseIf Standard = "ISY96" Then
                langSettings.ISY96_fillFields()
            ElseIf Standard = "POLDWA" Then
                langSettings.POLDWA_fillFields()
            ElseIf Standard = "WSA2008" Then
                langSettings.WSA2008_fillFields()
            ElseIf Standard = "PES" Then
                langSettings.PES_fillFields()
            ElseIf Standard = "ENSLOV" Then
                langSettings.ENSLOV_fillFields()
            ElseIf Standard = "AZL" Then
                langSettings.AZL_fillFields()
            ElseIf Standard = "TK" Then
                langSettings.TK_fillFields()
            ElseIf Standard = "SERB" Then
                langSettings.SERB_fillFields()
            ElseIf Standard = "RUSSIA" Then
                langSettings.RUSSIA_fillFields()
            ElseIf Standard = "Norsok" Then
                langSettings.NorsokfillFields()
            ElseIf Standard = "EN13508_Spain" Then
                langSettings.ESfillFields()
            Else
                langSettings.UKfillFields()
            End If
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

        Try
            ' The observation catalog of the standard: SI_CatName "x.mdb" is read from Catalogs\x.xml.
            base1 = New TORLATIX.Data.Standards.CatalogBase()
            base1.CatalogDirectory = IO.Path.Combine(Application.StartupPath, "Catalogs")
            base1.LoadFromFile(IO.Path.GetFileNameWithoutExtension(langSettings.SI_CatName), False)
            cat = base1.CatalogByIndex(0)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' 1 shows the twelve clock buttons around the live video, 2 hides them.
    ''' </summary>
    Public Sub ShowClock(ByVal mode As Integer)
        For Each b As Button In New Button() {Button7, Button8, Button9, Button10, Button11, Button12, Button13, Button14, Button15, Button16, Button4, Button6}
            b.Visible = (mode = 1)
            If mode = 1 Then b.BringToFront()
        Next
    End Sub

    ''' <summary>
    ''' Writes to the OSD: mode 1 the section and work masks (and the first line when it is switched
    ''' on), mode 2 the observation text.
    ''' </summary>
    Public Sub writeDE(ByVal text As String, ByVal mode As Integer)
        ' TimerOSD counts the time of what is written now from zero.
        osdTicks = 0
        Try
            If mode = 2 Then
                clsWriteDE.Obs(text, mydataset25, mydataset26)
            ElseIf mode = 1 Then
                clsWriteDE.SectionMask(mydataset25, mydataset26)
                SectionMaskSet = True
                clsWriteDE.WorkMask(mydataset25, mydataset26)
                WorkMaskSet = True
                Dim ini As New IniConfigSource(configfile)
                If ini.Configs("General").Get("OSD_First_Line_Work_Mask_On") <> "0" Then
                    clsWriteDE.WriteFirstLine()
                    firstline = True
                End If
            End If
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

End Class
