Imports System.Drawing
Imports System.Windows.Forms
Imports TORTERIO
Imports Xunit

Public Class FormTests
    ''' <summary>
    ''' Find searches nested controls too and takes the first match; a missing name throws here
    ''' instead of giving Nothing.
    ''' </summary>
    Private Shared Function Combo(form As Form, name As String) As ComboBox
        Return CType(form.Controls.Find(name, True)(0), ComboBox)
    End Function

    ''' <summary>Shows a new F_Main as DalteTra does, lets the user act on it, and gives it back closed.</summary>
    Private Shared Function ShowMain(userActs As Action(Of F_Main)) As F_Main
        ' setLocation is called before the dialog opens, as DalteTra does; the centring checked at
        ' the end of the test depends on it.
        Dim fMain As New F_Main
        fMain.setLocation()
        ' The user's actions run only once the form is visible. ShowDialog blocks until the form
        ' closes, so each action must end by clicking OK or Cancel, or the test hangs.
        AddHandler fMain.Shown, Sub() userActs(fMain)
        fMain.ShowDialog()
        Return fMain
    End Function

    <Fact>
    Public Sub F_Main_RestoresTheLastChoices_GivesThem_AndStandsInTheMiddle()
        ' These are the indexes for the five combos, in the order of names.
        Dim chosen As Integer() = {1, 0, 2, 1, 3}
        Dim names As String() = {"COMB_TrimInsideOutside", "COMB_GeomHandling", "COMB_BlockHandling", "COMB_HatchHandling", "COMB_TextHandling"}
        Dim hint As String = Nothing
        Dim first As F_Main = ShowMain(Sub(f)
                                           For i As Integer = 0 To 4
                                               Combo(f, names(i)).SelectedIndex = chosen(i)
                                           Next
                                           CType(f.Controls.Find("CMD_OK", True)(0), Button).PerformClick()
                                       End Sub)
        ' Clicking OK both closes the dialog and stores the choices that the second dialog
        ' restores.
        Assert.Equal(DialogResult.OK, first.DialogResult)
        Assert.True(first.ReturnWithOK)

        ' The second dialog sets no combo, so whatever it shows comes from the first run.
        Dim second As F_Main = ShowMain(Sub(f)
                                            ' OnMouseMove and OnMouseLeave are protected members
                                            ' of Control, so they are invoked through reflection
                                            ' to imitate the mouse without real input.
                                            Dim raise = Sub(c As Control, evt As String, e As EventArgs) GetType(Control).GetMethod(evt, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
                                            raise(Combo(f, names(4)), "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
                                            hint = f.Controls.Find("TXT_Message", True)(0).Text
                                            ' Leaving the text panel must clear the hint that
                                            ' hovering over its combo put into TXT_Message.
                                            raise(f.Controls.Find("PAN_TextHandling", True)(0), "OnMouseLeave", EventArgs.Empty)
                                            Assert.Equal("", f.Controls.Find("TXT_Message", True)(0).Text)
                                            CType(f.Controls.Find("CMD_Cancel", True)(0), Button).PerformClick()
                                        End Sub)
        Assert.StartsWith("Texte, welche", hint)
        Assert.False(second.ReturnWithOK)
        Assert.Equal(chosen, names.Select(Function(n) Combo(second, n).SelectedIndex))
        ' The properties are listed in a different order from the combos. For example,
        ' TrimInsideOutside index 1 gives CutInside False, HatchHandling gives 1, and TextHandling
        ' gives 3.
        Assert.Equal({False, 0, 2, 3, 1}, New Object() {second.CutInside, second.GeometryHandling, second.BlockHandling, second.TextHandling, second.HatchHandling})

        ' The dialog's centre must match the AutoCAD main window's centre. Both are computed with
        ' integer halves.
        Dim window As Autodesk.AutoCAD.Windows.Window = Autodesk.AutoCAD.ApplicationServices.Application.MainWindow
        Assert.Equal(New Point(window.Location.X + window.Size.Width \ 2, window.Location.Y + window.Size.Height \ 2),
                     New Point(second.Left + second.Width \ 2, second.Top + second.Height \ 2))
    End Sub
End Class
