' An on-screen keyboard form that edits text in UltraCombo1 and, on the enter key, sends that text
' to a grid cell, a text box, or a new project name on Form1. Which constructor builds the form,
' and which title it gets, sets flag, and flag later picks one of these three paths in
' ButtonR59_Click. Each key handler inserts its label at the caret. Letter keys consult caps,
' which Load switches on and every text change switches off, so it acts as a one-shot shift for
' the next letter. Key labels can be relabelled per language in Load, and a remark list read from
' GENREMARK.txt fills the combo's dropdown.
Imports Infragistics.Win.UltraWinGrid
Imports TORLATIX.Tech.CS
Public Class frmKeyboard
    ''' <summary>
    ''' Shift state for the caps-aware letter keys: True inserts upper case, False lower case. Load
    ''' sets it True, and UltraCombo1_TextChanged clears it after every edit, so only one letter per
    ''' press of ButtonR61 comes out upper case.
    ''' </summary>
    Private caps As Boolean = False
    ''' <summary>
    ''' Target grid for grid mode, taken from the first constructor's optional argument. It stays
    ''' Nothing when the text-box constructor is used.
    ''' </summary>
    Private grid1 As UltraGrid
    ''' <summary>
    ''' Declared without a type, so calls on it such as validate() are resolved at run time against
    ''' whatever form was passed to the constructor.
    ''' </summary>
    Private formmain
    ''' <summary>
    ''' Language code passed to the constructor. Load compares it with literal codes to relabel
    ''' keys, and any code that matches no branch keeps the designer labels.
    ''' </summary>
    Private lang As String
    ''' <summary>
    ''' Text box that receives the result in flag 1 mode. The second constructor's parameter has the
    ''' same name, so the assignment there uses Me.tb.
    ''' </summary>
    Private tb As TextBox
    ''' <summary>
    ''' Selects the enter-key destination: 0 (left at its default by the grid constructor) writes to
    ''' grid1, 1 writes to tb, and 11 creates a project from the typed name.
    ''' </summary>
    Private flag As Integer = 0
    Private capscounter As Integer = 0

    ''' <summary>
    ''' Number-row key handler: inserts the button label unchanged, with no case conversion, at the
    ''' caret. Example: text "ab" with caret 1 and label "7" gives "a7b" with the caret then at 2.
    ''' </summary>
    Private Sub ButtonR11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR11.Click
        ' The caret position is saved before Text is reassigned, so the caret can be placed
        ' relative to where the insertion happened.
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR11.Text)
        ' Advancing by exactly one assumes a single-character label. A longer label would leave
        ' the caret inside the inserted text.
        UltraCombo1.SelectionStart = s + 1
    End Sub

    ''' <summary>
    ''' Same insertion pattern as ButtonR11: the label goes in verbatim at the caret, and the caret
    ''' moves one position right.
    ''' </summary>
    Private Sub ButtonR12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR12.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR12.Text)
        UltraCombo1.SelectionStart = s + 1
    End Sub

    Private Sub ButtonR13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR13.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR13.Text)
        UltraCombo1.SelectionStart = s + 1
    End Sub

    Private Sub ButtonR14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR14.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR14.Text)
        UltraCombo1.SelectionStart = s + 1
    End Sub

    Private Sub ButtonR15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR15.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR15.Text)
        UltraCombo1.SelectionStart = s + 1
    End Sub

    Private Sub ButtonR16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR16.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR16.Text)
        UltraCombo1.SelectionStart = s + 1
    End Sub

    Private Sub ButtonR17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR17.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR17.Text)
        UltraCombo1.SelectionStart = s + 1
    End Sub

    Private Sub ButtonR18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR18.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR18.Text)
        UltraCombo1.SelectionStart = s + 1
    End Sub

    Private Sub ButtonR19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR19.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR19.Text)
        UltraCombo1.SelectionStart = s + 1
    End Sub

    ''' <summary>
    ''' ButtonR10 is the last key in this uncased group despite its number. Like the others, it
    ''' inserts its label as is, with the caret moved one position right.
    ''' </summary>
    Private Sub ButtonR10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR10.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR10.Text)
        UltraCombo1.SelectionStart = s + 1
    End Sub

    ''' <summary>
    ''' Letter-key pattern: the label is inserted lower- or upper-cased by caps, so a label's own
    ''' case never matters. Example: caps True and label "q" inserts "Q". Inserting then fires
    ''' TextChanged, which turns caps off again.
    ''' </summary>
    Private Sub ButtonR21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR21.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            ' ToLower uses the current culture, so relabelled keys such as "Æ" insert "æ" when
            ' caps is off.
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR21.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            ' Upper-case branch, taken on the first letter after the form loads or after ButtonR61
            ' has switched caps on.
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR21.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR22.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR22.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR22.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR23.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR23.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR23.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR24.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR24.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR24.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR25.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR25.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR25.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR26.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR26.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR26.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR27.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR27.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR27.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR28.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR28.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR28.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' The method name lacks the underscore of its neighbours, but the Handles clause is what wires
    ''' it to ButtonR29.Click. The same holds for the other handlers named this way.
    ''' </summary>
    Private Sub ButtonR29Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR29.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR29.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR29.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' Handler for the tenth key of this row. Load relabels it only in the Cyrillic branch, to "х".
    ''' </summary>
    Private Sub ButtonR210Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR210.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR210.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR210.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' Start of the next letter row. It works the same way, and the labels may be replaced by Load
    ''' in the French and Cyrillic branches.
    ''' </summary>
    Private Sub ButtonR31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR31.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR31.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR31.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR32.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR32.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR32.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR33.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR33.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR33.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR34.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR34.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR34.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR35.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR35.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR35.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR36.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR36.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR36.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR37.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR37.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR37.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR38.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR38.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR38.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR39Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR39.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR39.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR39.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' ButtonR310 is relabelled only by the Cyrillic branch of Load. Otherwise it keeps its
    ''' designer label.
    ''' </summary>
    Private Sub ButtonR310Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR310.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR310.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR310.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' Start of the following letter row. In the "nl"/"be" branch of Load, ButtonR41 is relabelled
    ''' "Z".
    ''' </summary>
    Private Sub ButtonR41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR41.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR41.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR41.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR42.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR42.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR42.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR43.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR43.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR43.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR44.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR44.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR44.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR45.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR45.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR45.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR46.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR46.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR46.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR47.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR47.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR47.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' ButtonR48, ButtonR49 and ButtonR410 are the keys most often relabelled in Load, for example
    ''' to "Æ", "Ø" and "Å" for "no", so they carry the language-specific letters.
    ''' </summary>
    Private Sub ButtonR48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR48.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR48.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR48.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR49Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR49.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR49.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR49.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' Because of the case conversion, a relabelled symbol such as "=" (the "nl" branch) is
    ''' inserted unchanged, since ToLower and ToUpper leave it as it is.
    ''' </summary>
    Private Sub ButtonR410Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR410.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR410.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR410.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' Start of the row whose keys the "pl", "fr" and Cyrillic branches of Load relabel, for
    ''' example ButtonR51 to "ł" for "pl".
    ''' </summary>
    Private Sub ButtonR51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR51.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR51.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR51.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR52.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR52.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR52.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR53.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR53.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR53.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR54.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR54.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR54.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR55.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR55.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR55.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR56.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR56.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR56.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR57.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR57.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR57.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    Private Sub ButtonR58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR58.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR58.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, ButtonR58.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' Space bar: always inserts a single space, whatever the state of caps, and moves the caret
    ''' past it.
    ''' </summary>
    Private Sub ButtonR62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR62.Click
        Dim s As Integer = UltraCombo1.SelectionStart
        UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, " ")
        UltraCombo1.SelectionStart = s + 1
    End Sub

    ''' <summary>
    ''' Caps-aware key outside the ButtonR naming. Only the "fr" branch of Load relabels it, to "ô".
    ''' </summary>
    Private Sub Button63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button63.Click
        If caps = False Then
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, Button63.Text.ToLower)
            UltraCombo1.SelectionStart = s + 1
        Else
            Dim s As Integer = UltraCombo1.SelectionStart
            UltraCombo1.Text = UltraCombo1.Text.Insert(UltraCombo1.SelectionStart, Button63.Text.ToUpper)
            UltraCombo1.SelectionStart = s + 1
        End If
    End Sub

    ''' <summary>
    ''' Shift toggle: switches caps and shows the state by colour, green while on. Any later text
    ''' change resets both the flag and the colour through UltraCombo1_TextChanged.
    ''' </summary>
    Private Sub ButtonR61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR61.Click
        If caps = False Then
            ButtonR61.BackColor = Color.Green
            caps = True
        Else
            ' Color.FromName("Control") brings back the system control colour that
            ' UltraCombo1_TextChanged also uses when it clears caps.
            ButtonR61.BackColor = Color.FromName("Control")
            caps = False
        End If
    End Sub

    ''' <summary>
    ''' Backspace: removes the character before the caret. When the caret is at position 0 it
    ''' removes the last character instead. Any exception, such as removing from empty text, is
    ''' discarded and leaves the text as it was.
    ''' </summary>
    Private Sub ButtonR02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR02.Click

        Try
            Dim pos As Integer = UltraCombo1.SelectionStart
            ' Example: text "abc" with the caret at 0 sets pos to 3, Remove(2, 1) leaves "ab", and
            ' the caret goes to 2.
            If pos = 0 Then
                pos = UltraCombo1.Text.Length
            End If

            ' With empty text, pos stays 0, so Remove(-1, 1) throws and the Catch below ends the
            ' handler with nothing changed.
            UltraCombo1.Text = UltraCombo1.Text.Remove(pos - 1, 1)
            ' Focus comes before the selection call so that the caret placement is made on the
            ' active editor of the combo.
            UltraCombo1.Focus()

            ' Puts the caret where the removed character was, with a zero-length selection.
            UltraCombo1.Textbox.Select(pos - 1, 0)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Cancel key: closes the keyboard without writing the text to any target, so the grid, tb or
    ''' project name is left untouched.
    ''' </summary>
    Private Sub ButtonR63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR63.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Enter key: dispatches on flag, set in the constructors. Every exception in any mode is
    ''' discarded, so a failed write leaves the form open and shows no message.
    ''' </summary>
    Private Sub ButtonR59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonR59.Click
        Try
            ' Text-box mode (second constructor, any title other than "Project").
            If flag = 1 Then

                ' Empty text does not close the form. tb gets the current time
                ' converted to a string with the current culture, and the keyboard stays open.
                If Me.UltraCombo1.Text.Length > 0 Then

                    ' Only a non-empty result is copied to tb before closing.
                    tb.Text = Me.UltraCombo1.Text
                    Me.Close()
                Else
                    tb.Text = DateTime.Now
                End If
            Else

                ' Project mode (second constructor with title "Project"). The typed text is
                ' checked, cleaned and handed to Form1 as a new project name.
                If flag = 11 Then

                    Try

                        ' The existence test runs on the name as it will be after the trimming
                        ' and cleaning below.
                        If IO.Directory.Exists(Form1.projectpath & "\" & Form1.cleanPathandFileName(Me.UltraCombo1.Text.Trim(IO.Path.GetInvalidFileNameChars).Trim(IO.Path.GetInvalidPathChars))) = True Then
                            ' The message replaces the typed name in the combo itself and turns it
                            ' red. The user has to edit or clear it before trying again.
                            UltraCombo1.Text = "Directory already exists."
                            Me.UltraCombo1.BackColor = Color.Red
                            Me.UltraCombo1.Refresh()
                            Me.UltraCombo1.Update()
                            Exit Sub
                        Else

                            ' A True result from FilePathHasInvalidChars rejects the name,
                            ' whatever this variable's name suggests.
                            Dim ispathvalid As Boolean = False
                            Dim projectname As String = UltraCombo1.Text
                            ' Trim removes these characters only from the two ends, so a forbidden
                            ' character in the middle of the name stays for cleanPathandFileName
                            ' and the check below.
                            projectname = projectname.Trim(IO.Path.GetInvalidFileNameChars)
                            projectname = projectname.Trim(IO.Path.GetInvalidPathChars)

                            UltraCombo1.Text = projectname

                            ' The cleaned name is written back into the combo, so the value
                            ' checked and later used is the same one the user sees.
                            UltraCombo1.Text = Form1.cleanPathandFileName(UltraCombo1.Text)
                            ' The check runs on the full path under Form1.projectpath, not on the
                            ' bare name.
                            ispathvalid = Form1.FilePathHasInvalidChars(Form1.projectpath & "\" & Me.UltraCombo1.Text)
                            If ispathvalid = True Then
                                UltraCombo1.Text = "Invalid Character."
                                Me.UltraCombo1.BackColor = Color.Red

                                Exit Sub
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    ' Reached also when the checks above threw, because their Catch is empty.
                    ' Creation then goes ahead with whatever text the combo holds.
                    Me.Visible = False
                    ' Lets the hide take effect on screen before createNewProject runs on this
                    ' thread.
                    Application.DoEvents()

                    ' Form1.createNewProject takes its name from Form1.TextBox1, so this
                    ' assignment has to come before the call.
                    Form1.TextBox1.Text = Me.UltraCombo1.Text
                    Form1.createNewProject()
                    Me.Close()
                Else

                    ' Grid mode (first constructor): the result is stored on Form1 first, before
                    ' the grid name is checked, so kbrvalue is set even if writing to the grid
                    ' then throws.
                    Form1.kbrvalue = Me.UltraCombo1.Text

                    ' The grid's Name picks which cell receives the text. If grid1 is Nothing,
                    ' this line throws, the Catch swallows it and the keyboard stays open.
                    If Me.grid1.Name = "UltraGridObs" Then

                        ' For this grid, the same text goes into both the Value and the Value_Key
                        ' cells of the active row.
                        Me.grid1.ActiveCell.Row.Cells("Value").Value = Me.UltraCombo1.Text
                        Me.grid1.ActiveCell.Row.Cells("Value_Key").Value = Me.UltraCombo1.Text

                        ' Late-bound call on the owning form, made after the cells are updated so
                        ' that the form sees the new values.
                        formmain.validate()
                        Me.Close()
                    ElseIf Me.grid1.Name = "UltraGridContractor" Or Me.grid1.Name = "UltraGridClient" Or Me.grid1.Name = "UltraGridAddClient" Or Me.grid1.Name = "UltraGridPS" Then
                        Me.grid1.ActiveCell.Row.Cells("Text").Value = Me.UltraCombo1.Text
                        Me.Close()

                    Else

                        ' Any other grid: writes straight into the active cell, the same cell the
                        ' constructor prefilled from.
                        grid1.ActiveCell.Value = Me.UltraCombo1.Text

                        Me.Close()
                    End If


                End If


            End If


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Relabels the keys for lang, puts focus in the combo, starts the one-shot caret timer and
    ''' switches caps on, so the first letter typed comes out upper case.
    ''' </summary>
    Private Sub frmKeyboard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Branches are tested top to bottom, and only the first matching one runs. Keys a
            ' branch does not mention keep their designer labels.
            If lang = "no" Then
                ButtonR48.Text = "Æ"
                ButtonR49.Text = "Ø"
                ButtonR410.Text = "Å"
            ElseIf lang = "dk" Or lang = "da" Then
                ButtonR48.Text = "Æ"
                ButtonR49.Text = "Ø"
                ButtonR410.Text = "Å"
            ElseIf lang = "nl" Or lang = "be" Then
                ' Besides symbol labels, this branch relabels two letter keys, ButtonR26 to "Y"
                ' and ButtonR41 to "Z".
                ButtonR48.Text = "&"
                ButtonR49.Text = "/"
                ButtonR410.Text = "="
                ButtonR26.Text = "Y"
                ButtonR41.Text = "Z"
            ElseIf lang = "se" Or lang = "sv" Then
                ButtonR48.Text = "Å"
            ElseIf lang = "pl" Then
                ButtonR48.Text = "ą"
                ButtonR49.Text = "ć"
                ButtonR410.Text = "ę"
                ButtonR51.Text = "ł"
                ButtonR52.Text = "ń"
                ButtonR53.Text = "ó"
                ButtonR54.Text = "ś"
                ButtonR55.Text = "ź"
                ButtonR56.Text = "ż"

            ElseIf lang = "sl" Then
                ButtonR48.Text = "Š"
                ButtonR49.Text = "Č"
                ButtonR410.Text = "Ž"

            ElseIf lang = "rs" Or Form1.Standard = "SERB" Then
                ButtonR48.Text = "Č"
                ButtonR49.Text = "Ć"
                ButtonR410.Text = "Ž"
                ButtonR51.Text = "Š"

            ElseIf lang = "fr" Then
                ButtonR48.Text = "à"
                ButtonR49.Text = "á"
                ButtonR410.Text = "â"
                ButtonR51.Text = ","
                ButtonR52.Text = "."
                ButtonR53.Text = "ç"
                ButtonR54.Text = "è"
                ButtonR55.Text = "é"
                ButtonR56.Text = "ê"
                ButtonR57.Text = "ë"
                ButtonR58.Text = "î"
                Button63.Text = "ô"
            ElseIf lang = "ru" Or Form1.Standard = "SERB" Then
                ButtonR21.Text = "й"
                ButtonR22.Text = "ц"
                ButtonR23.Text = "у"
                ButtonR24.Text = "к"
                ButtonR25.Text = "е"
                ButtonR26.Text = "н"
                ButtonR27.Text = "г"
                ButtonR28.Text = "ш"
                ButtonR29.Text = "з"
                ButtonR210.Text = "х"

                ButtonR310.Text = "ъ"
                ButtonR31.Text = "ф"
                ButtonR32.Text = "ы"
                ButtonR33.Text = "в"
                ButtonR34.Text = "а"
                ButtonR35.Text = "п"
                ButtonR36.Text = "р"
                ButtonR37.Text = "о"
                ButtonR38.Text = "л"
                ButtonR39.Text = "д"
                ButtonR410.Text = "ж"


                ButtonR51.Text = "э"
                ButtonR38.Text = "л"
                ButtonR41.Text = "я"
                ButtonR42.Text = "ч"
                ButtonR43.Text = "с"
                ButtonR44.Text = "м"
                ButtonR45.Text = "и"
                ButtonR46.Text = "Т"
                ButtonR47.Text = "ь"
                ButtonR48.Text = "б"
                ButtonR49.Text = "ю"

            Else
            End If

            ' Focus is set here so that the insertions from the key handlers go into the combo
            ' straight away.
            Me.UltraCombo1.Focus()
            ' Timer1_Tick moves the caret to the end of any prefilled text and then disables the
            ' timer, so this happens once, after the form is shown.
            Timer1.Enabled = True
            ' The form starts in shift mode with the indicator green. The next text change turns
            ' it off again.
            If caps = False Then
                caps = True
                Me.ButtonR61.BackColor = Color.Green
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Grid-mode constructor: flag stays 0. The initial text comes from the grid, then from def,
    ''' then from the WRC3 manhole rule. Each later source overwrites the earlier one, and any
    ''' exception is discarded.
    ''' </summary>
    Public Sub New(ByRef frmMain As Form, ByVal language As String, ByVal title As String, Optional ByRef grid As UltraGrid = Nothing, Optional def As String = Nothing)

        Try

            ' Dieser Aufruf ist für den Designer erforderlich.
            Me.InitializeComponent()
            formmain = frmMain

            ' Without a grid, the combo starts empty unless def is given.
            If IsNothing(grid) = True Then 'Do Nothing

            Else

                ' These four grids are prefilled from the "Text" cell of the active row. Other
                ' grids use the active cell.
                If grid.Name = "UltraGridContractor" Or grid.Name = "UltraGridClient" Or grid.Name = "UltraGridAddClient" Or grid.Name = "UltraGridPS" Then
                    Me.UltraCombo1.Text = grid.ActiveRow.Cells("Text").Text
                Else
                    Me.UltraCombo1.Text = grid.ActiveCell.Text
                End If

            End If

            ' A non-Nothing def replaces the grid value, so callers can supply a default that
            ' differs from the cell.
            If IsNothing(def) = True Then 'Do Nothing

            Else
                Me.UltraCombo1.Text = def
            End If

            ' lang and grid1 are stored only here, after the prefill. Load reads lang later, when
            ' the form is first shown.
            lang = language
            grid1 = grid
            Me.Text = title
            ' The text of Form1.UltraGridObs decides whether the manhole rule below applies.
            Dim tabs As String = Form1.UltraGridObs.Text
            Try
                ' WRC3 manhole rule: prefill with a start or end node. Example: a section with 3
                ' child rows (more than 2) and direction "U" gives S_StartNode; with 2 or fewer
                ' child rows, direction "U" gives S_EndNode.
                If Form1.Standard = "WRC3" And tabs.Contains("--Manhole") Then
                    Dim band = Form1.UltraGridSec.ActiveRow
                    Dim rowcount As Int32
                    ' If the active section row is a child row, its parent's index is used, so the
                    ' count always comes from the first child band of the top-level row.
                    If band.HasParent(band.Band.ParentBand) Then
                        rowcount = Form1.UltraGridSec.DisplayLayout.Rows(Form1.UltraGridSec.ActiveRow.ParentRow.Index).ChildBands(0).Rows.Count
                    Else
                        rowcount = Form1.UltraGridSec.DisplayLayout.Rows(Form1.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows.Count

                    End If

                    ' For rowcount above 2, the direction "U" maps to the start node. For 2 or
                    ' fewer, the mapping is reversed.
                    If rowcount > 2 Then
                        If Form1.UltraGrid4.Rows(0).Cells("SI_InspectionDir").Value = "U" Then
                            UltraCombo1.Text = Form1.UltraGrid5.Rows(0).Cells("S_StartNode").Text
                        Else
                            UltraCombo1.Text = Form1.UltraGrid10.Rows(0).Cells("S_EndNode").Text
                        End If
                    Else
                        If Form1.UltraGrid4.Rows(0).Cells("SI_InspectionDir").Value = "U" Then
                            UltraCombo1.Text = Form1.UltraGrid10.Rows(0).Cells("S_EndNode").Text
                        Else
                            UltraCombo1.Text = Form1.UltraGrid5.Rows(0).Cells("S_StartNode").Text
                        End If

                    End If


                End If

                ' Inside the same Try as the manhole rule, so an exception there also skips
                ' loading the remark list.
                loadGENREMARK()
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Text-box constructor: the result goes back to tb. The title "Project" switches to
    ''' project-creation mode instead of text-box mode.
    ''' </summary>
    Public Sub New(ByRef frmMain As Form, ByVal language As String, ByRef tb As TextBox, ByVal title As String)

        Try

            ' Dieser Aufruf ist für den Designer erforderlich.
            Me.InitializeComponent()
            formmain = frmMain

            ' The combo starts with tb's current text. In project mode that is overwritten just
            ' below.
            If IsNothing(tb) = True Then 'Do Nothing

            Else
                Me.UltraCombo1.Text = tb.Text

            End If

            Me.tb = tb
            lang = language
            If title = "Project" Then

                ' Caps the project name at 48 characters, and sets flag to 11 so the enter key
                ' creates a project.
                Me.UltraCombo1.MaxLength = 48
                flag = 11
                ' The default name is a timestamp. For example, 5 past 2 pm gives a name ending
                ' "_140500", built from the format shown here.
                Me.UltraCombo1.Text = Date.Now.ToString("yyyyMMdd_HHmmss")
            Else
                ' Any other title means text-box mode: enter copies the text into tb and closes
                ' the form.
                flag = 1
            End If

            Me.Text = title
            ' Both constructors fill the dropdown from GENREMARK.txt once InitializeComponent has
            ' created the combo.
            loadGENREMARK()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clear key: empties the text, which also clears caps via TextChanged, and puts the caret at
    ''' the start.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.UltraCombo1.Text = ""
        Me.UltraCombo1.Focus()
        Me.UltraCombo1.Textbox.Select(0, 0)
    End Sub

    ''' <summary>
    ''' Opens a frmList modelessly and hands it this keyboard instance through f. Any exception is
    ''' discarded.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim frm As New frmList
            frm.f = Me
            frm.Show()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the combo's dropdown with each line of GENREMARK.txt, in file order. A missing folder
    ''' is created and leaves the list unbound. A missing file makes OpenRead throw, and the Catch
    ''' leaves the list unbound.
    ''' </summary>
    Public Sub loadGENREMARK()

        Dim list As New ArrayList
        Try
            If IO.Directory.Exists(Application.StartupPath & "\Resources\Lists\") Then

                Dim dir As New IO.DirectoryInfo(Application.StartupPath & "\Resources\Lists\")
                Dim file As New IO.FileInfo(Application.StartupPath & "\Resources\Lists\GENREMARK.txt")

                ' Encoding.Default is the system's ANSI code page, and Button3_Click writes the
                ' file with the same encoding, so saved remarks read back unchanged.
                Dim sr As New IO.StreamReader(file.OpenRead, System.Text.Encoding.Default)
                ' Peek returns -1 at end of stream, so this loop reads every line, blank ones
                ' included.
                While sr.Peek >= 0

                    list.Add(sr.ReadLine)
                End While
                sr.Close()
                ' The ArrayList replaces any earlier DataSource, so a second call rebuilds the
                ' dropdown rather than appending to it.
                Me.UltraCombo1.DataSource = list
            Else

                IO.Directory.CreateDirectory(Application.StartupPath & "\Resources\Lists\")

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every change to the combo text, whether from a key, a constructor prefill or an
    ''' error message. It mirrors the text into TextBoxR01 and ends shift mode.
    ''' </summary>
    Private Sub UltraCombo1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraCombo1.TextChanged
        Try
            ' Refresh and Update force TextBoxR01 to repaint at once, so the mirror keeps pace
            ' with rapid key presses.
            TextBoxR01.Text = UltraCombo1.Text
            TextBoxR01.Refresh()
            TextBoxR01.Update()
            ' This reset is what makes caps a one-shot shift: after any edit, the following
            ' letters come out lower case.
            If caps = True Then
                caps = False
                ButtonR61.BackColor = Color.FromName("Control")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the current text as a new remark line and reloads the dropdown. The same text saved
    ''' twice appears twice, and empty text adds a blank line.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Try
            Dim list As New ArrayList
            Dim newline As String = UltraCombo1.Text
            If IO.Directory.Exists(Application.StartupPath & "\Resources\Lists\") Then

                Dim dir As New IO.DirectoryInfo(Application.StartupPath & "\Resources\Lists\")
                Dim file As New IO.FileInfo(Application.StartupPath & "\Resources\Lists\GENREMARK.txt")
                ' Append mode creates GENREMARK.txt if it does not exist yet, so the first save
                ' also creates the list file.
                Dim sw As New IO.StreamWriter(Application.StartupPath & "\Resources\Lists\GENREMARK.txt", True, System.Text.Encoding.Default)
                sw.WriteLine(newline)
                sw.Flush()
                sw.Close()
                ' The writer is closed before the file is reopened for reading, so the new line is
                ' part of the reloaded list.
                Dim sr As New IO.StreamReader(file.OpenRead, System.Text.Encoding.Default)
                While sr.Peek >= 0

                    list.Add(sr.ReadLine)
                End While
                sr.Close()
                Me.UltraCombo1.DataSource = list
            Else

                ' If the folder is missing, it is only created and the text is not saved. A second
                ' press then saves it.
                IO.Directory.CreateDirectory(Application.StartupPath & "\Resources\Lists\")

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens or closes the remark dropdown that loadGENREMARK fills.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try

            Me.UltraCombo1.ToggleDropdown()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Puts the caret after the last character of the current text, so the next key appends to it.
    ''' </summary>
    Public Sub position()
        Try

            UltraCombo1.Textbox.SelectionStart = UltraCombo1.Text.Length
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' One-shot timer started in Load: it places the caret once, after the form is shown, and then
    ''' turns itself off.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            position()
            ' Disabling here makes the tick run only once each time Load enables the timer.
            Me.Timer1.Enabled = False
        Catch ex As Exception

        End Try

    End Sub
End Class
