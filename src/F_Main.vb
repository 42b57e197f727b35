''' <summary>
''' Collects the options for trimming against a closed polyline boundary: whether to cut inside or
''' outside, and how geometry, blocks, hatches and text are handled. Each combo box selection is
''' restored from the user settings on load, then written back and saved when the form closes, so
''' choices carry over to the next use. Callers read the choices through read-only properties that
''' expose the raw selected indices, and check ReturnWithOK, which becomes true only through the OK
''' button. Hovering a combo box shows a hint in the message box, and leaving its panel clears it.
''' </summary>
Public Class F_Main

    Private Sub F_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A stored index outside a combo box's item range makes the ComboBox throw; -1 leaves that
        ' box with no selection.
        Me.COMB_TrimInsideOutside.SelectedIndex = My.Settings.TrimBereich_CombIndex
        Me.COMB_GeomHandling.SelectedIndex = My.Settings.TrimGeomHandling_CombIndex
        Me.COMB_BlockHandling.SelectedIndex = My.Settings.TrimBlockHandling_CombIndex
        Me.COMB_HatchHandling.SelectedIndex = My.Settings.TrimHatchHandling_CombIndex
        Me.COMB_TextHandling.SelectedIndex = My.Settings.TrimTextHandling_CombIndex
    End Sub

    Private Sub F_Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, whether or not OK was clicked, so even cancelled choices are
        ' remembered.
        My.Settings.TrimBereich_CombIndex = Me.COMB_TrimInsideOutside.SelectedIndex
        My.Settings.TrimGeomHandling_CombIndex = Me.COMB_GeomHandling.SelectedIndex
        My.Settings.TrimBlockHandling_CombIndex = Me.COMB_BlockHandling.SelectedIndex
        My.Settings.TrimHatchHandling_CombIndex = Me.COMB_HatchHandling.SelectedIndex
        My.Settings.TrimTextHandling_CombIndex = Me.COMB_TextHandling.SelectedIndex
        My.Settings.Save()
    End Sub

    Public Function setLocation() As Point
        'setzt die Formularposition in die Mitte des AutoCAD-Hauptfensters
        Dim acWin As Autodesk.AutoCAD.Windows.Window = Autodesk.AutoCAD.ApplicationServices.Application.MainWindow
        ' Window centre is its location plus half its size, e.g. location (100,50) and size
        ' 1600x900 give (900,500); a 400x300 form is then placed at (700,350).
        Dim p_middle As Point = Point.Add(acWin.Location(), New Size(acWin.Size.Width / 2, acWin.Size.Height / 2))
        Me.Location = Point.Subtract(p_middle, New Size(Me.Width / 2, Me.Height / 2))
    End Function

    ''' <summary>
    ''' Starts False and is set only by the OK click, so closing any other way reports False.
    ''' </summary>
    Private pReturnWithOK As Boolean = False
    Public ReadOnly Property ReturnWithOK() As Boolean
        Get
            Return pReturnWithOK
        End Get
    End Property

    Public ReadOnly Property CutInside() As Boolean
        Get
            ' Index 0 means inside; any other index, including -1 for no selection, yields
            ' outside.
            Return (Me.COMB_TrimInsideOutside.SelectedIndex = 0)
        End Get
    End Property

    Public ReadOnly Property GeometryHandling() As Integer
        Get
            Return Me.COMB_GeomHandling.SelectedIndex
        End Get
    End Property

    Public ReadOnly Property BlockHandling() As Integer
        Get
            Return Me.COMB_BlockHandling.SelectedIndex
        End Get
    End Property

    Public ReadOnly Property TextHandling() As Integer
        Get
            Return Me.COMB_TextHandling.SelectedIndex
        End Get
    End Property

    Public ReadOnly Property HatchHandling() As Integer
        Get
            Return Me.COMB_HatchHandling.SelectedIndex
        End Get
    End Property

    Private Sub COMB_Handling_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles COMB_BlockHandling.MouseMove, COMB_GeomHandling.MouseMove, COMB_TextHandling.MouseMove, COMB_HatchHandling.MouseMove, COMB_TrimInsideOutside.MouseMove
        Dim sHint As String = ""
        ' The sender's control name picks the hint, so one handler serves all five combo boxes.
        Select Case DirectCast(sender, Control).Name
            Case COMB_TrimInsideOutside.Name
                sHint = "Hier kann ausgewählt werden, ob die Elemente innerhalb oder ausserhalb der gezeigten (geschlossenen) Polylinie gestutzt/getrimt werden sollen."
            Case COMB_BlockHandling.Name
                sHint = "Blöcke, welche die Trimgrenze überschneiden, können von Einfügepunkt abhängig gemacht bzw. grundsätzlich gelöscht oder beibehalten werden."
            Case COMB_GeomHandling.Name
                sHint = "Geometrie, die nicht geschnitten wird, aber im Trim-Bereich liegt, kann gelöscht oder beibehalten werden."
            Case COMB_TextHandling.Name
                sHint = "Texte, welche die Trimgrenze überschneiden, können vom Einfügepunkt, vom geometrischen Mittelpunkt abhängig gemacht werden bzw. grundsätzlich gelöscht oder beibehalten werden."
            Case COMB_HatchHandling.Name
                sHint = "Schraffur, welche die Trimgrenze überschneiden, können gelöscht oder beibehalten werden."
        End Select
        ' Repeated MouseMove events over the same box skip the write when the text already
        ' matches.
        If sHint <> "" AndAlso sHint <> TXT_Message.Text Then TXT_Message.Text = sHint
    End Sub

    ''' <summary>
    ''' Clearing happens when the mouse leaves the surrounding panel, not the combo box itself.
    ''' </summary>
    Private Sub PAN_Handling_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PAN_GeomHandling.MouseLeave, PAN_BlockHandling.MouseLeave, PAN_TrimInsideOutside.MouseLeave, PAN_TextHandling.MouseLeave, PAN_HatchHandling.MouseLeave
        TXT_Message.Text = ""
    End Sub

    Private Sub CMD_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMD_OK.Click
        pReturnWithOK = True
    End Sub
End Class
