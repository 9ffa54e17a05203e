Imports LibLorbetoWin.Globals

''' <summary>
''' Tests the three theming paths on a sample form that holds one control of each kind. clsThemeNew
''' colours a form from named colours, resets it to the library defaults, and round-trips its name
''' and colours through an XML file. RenreVel.clsTheme writes a per-control-type text scheme from
''' one form, then, when ApplyTheme runs, colours the open forms from the file named by the
''' App_Theme setting. The picker dialog lists the theme files, preselects the stored theme and
''' stores the new choice. Scheme files live in the Themes directory beside the program.
''' </summary>
Public Class ThemeTests

    ''' <summary>
    ''' A form with one control of each kind that the themes colour.
    ''' </summary>
    Private Class Sample
        Inherits Form
        Public Text1 As New TextBox
        ''' <summary>
        ''' Details view with a column and an item gives the list an item whose colour can be
        ''' checked.
        ''' </summary>
        Public List As New ListView With {.View = View.Details}
        Public Menu As New MenuStrip
        Public MenuItem As New ToolStripMenuItem("File")
        Public Group As New GroupBox
        Public GroupButton As New Button
        Public Label1 As New Label

        Public Sub New()
            List.Columns.Add("A")
            List.Items.Add("item")
            Menu.Items.Add(MenuItem)
            Group.Controls.Add(GroupButton)
            Controls.AddRange({Text1, List, Menu, Group, Label1})
        End Sub
    End Class

    Private Shared Sub AssertColour(ByVal Expected As Color, ByVal Actual As Color)
        ' Compares ARGB values, because Color equality treats a named colour such as Color.Yellow
        ' and the same colour built from ARGB as different.
        Assert.Equal(Expected.ToArgb, Actual.ToArgb)
    End Sub

    <Fact>
    Public Sub NewThemeColoursEachKindOfControlAndResets()
        Dim T As New clsThemeNew
        ' The expectations show which key colours what: TextFG the form, text box and list items;
        ' FieldBG the text box and list background; MenuFG menu items and group text; MenuBG
        ' menus; ControlBG the group, button and label.
        T(ColourNamesBase.TextFG) = Color.Yellow
        T(ColourNamesBase.FieldBG) = Color.Navy
        T(ColourNamesBase.MenuFG) = Color.Orange
        T(ColourNamesBase.MenuBG) = Color.Purple
        T(ColourNamesBase.ControlBG) = Color.Gray
        T(ColourNamesBase.FormBG) = Color.Black
        Dim F As New Sample
        T.SetTheme(F)
        AssertColour(Color.Black, F.BackColor)
        AssertColour(Color.Yellow, F.ForeColor)
        AssertColour(Color.Yellow, F.Text1.ForeColor)
        AssertColour(Color.Navy, F.Text1.BackColor)
        AssertColour(Color.Navy, F.List.BackColor)
        AssertColour(Color.Yellow, F.List.Items(0).ForeColor)
        AssertColour(Color.Orange, F.MenuItem.ForeColor)
        AssertColour(Color.Purple, F.MenuItem.BackColor)
        AssertColour(Color.Purple, F.Menu.BackColor)
        AssertColour(Color.Orange, F.Group.ForeColor)
        AssertColour(Color.Gray, F.Group.BackColor)
        AssertColour(Color.Gray, F.GroupButton.BackColor)
        AssertColour(Color.Gray, F.Label1.BackColor)

        ' Reset applies the library defaults, not the colours the controls had before SetTheme.
        T.Reset(F)
        AssertColour(DefaultFormBG, F.BackColor)
        AssertColour(DefaultFieldBG, F.Text1.BackColor)
        AssertColour(DefaultTextFG, F.List.Items(0).ForeColor)
        AssertColour(DefaultControlBG, F.Label1.BackColor)
        AssertColour(DefaultMenuFG, F.MenuItem.ForeColor)
        F.Dispose()
    End Sub

    <Fact>
    Public Sub NewThemeSavedThenLoadedGivesBackNameAndColours()
        Dim File As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString & ".xml")
        ' The ampersand and angle brackets check that saving escapes the name and loading restores
        ' it exactly.
        Dim T As New clsThemeNew With {.ThemeName = "Night & <Day>"}
        T.Add("Extra", "An extra colour", Color.Red, False)
        T(ColourNamesBase.MenuBG) = Color.FromArgb(12, 34, 56)
        T("Extra") = Color.Teal
        Assert.True(T.SaveTheme(File))

        Dim Loaded As New clsThemeNew
        ' The extra colour is added before loading as well, so the loaded theme has a slot to
        ' receive it.
        Loaded.Add("Extra", "An extra colour", Color.Red, False)
        Assert.True(Loaded.LoadTheme(File))
        Assert.Equal("Night & <Day>", Loaded.ThemeName)
        For Each TI As ThemeItem In T.colColours
            AssertColour(TI.Color, Loaded(TI.Name))
        Next

        ' A missing file and XML without colour entries both give False.
        Assert.False(New clsThemeNew().LoadTheme(File & ".missing"))
        Assert.False(New clsThemeNew().CreateFromXML("<Theme><ThemeName>Half</ThemeName></Theme>"))
        ' The default stays the red given to Add, although the loaded colour is teal.
        Assert.Equal(Color.Red, Loaded.DefaultColour("Extra"))
    End Sub

    Private Shared Function ThemeFile(ByVal Name As String) As String
        ' A theme named "Dark" is read from Themes/Dark.txt beside the program.
        Return IO.Path.Combine(App.App.Path, "Themes", Name & ".txt")
    End Function

    <Fact>
    Public Sub SchemeWrittenFromOneFormIsAppliedToTheOpenForms()
        Dim Source As New Sample
        Source.Text1.ForeColor = Color.FromArgb(1, 2, 3)
        Source.Text1.BackColor = Color.FromArgb(4, 5, 6)
        Source.MenuItem.ForeColor = Color.FromArgb(7, 8, 9)
        Source.MenuItem.BackColor = Color.FromArgb(10, 11, 12)
        Dim Theme As New RenreVel.clsTheme
        Assert.True(Theme.WriteColours(Source, ThemeFile("Written")))
        Source.Dispose()

        cSettings.sSet("App_Theme", "Written")
        Dim Target As New Sample
        Target.Show()
        ' Target is shown so that it is among the open forms that ApplyTheme colours from the
        ' theme named in App_Theme.
        Theme.ApplyTheme()
        AssertColour(Color.FromArgb(1, 2, 3), Target.Text1.ForeColor)
        AssertColour(Color.FromArgb(4, 5, 6), Target.Text1.BackColor)
        AssertColour(Color.FromArgb(7, 8, 9), Target.MenuItem.ForeColor)
        AssertColour(Color.FromArgb(10, 11, 12), Target.MenuItem.BackColor)

        ' Each line gives a full control type name and its FG and BG as r/g/b; here every Label
        ' gets background 2/2/2.
        IO.File.WriteAllText(ThemeFile("Windows"), "System.Windows.Forms.Label,FG:1/1/1,BG:2/2/2" & vbCrLf & "System.Windows.Forms.TextBox,FG:3/3/3,BG:4/4/4" & vbCrLf)
        cSettings.sSet("App_Theme", "Windows")
        Theme.ApplyTheme()
        AssertColour(Color.FromArgb(2, 2, 2), Target.Label1.BackColor)
        AssertColour(Color.FromArgb(4, 4, 4), Target.Text1.BackColor)

        cSettings.sSet("App_Theme", "No such theme")
        ' An unknown theme name returns the controls to the WinForms defaults.
        Theme.ApplyTheme()
        AssertColour(Control.DefaultBackColor, Target.Text1.BackColor)
        AssertColour(Control.DefaultForeColor, Target.Label1.ForeColor)
        Target.Dispose()
    End Sub

    <Fact>
    Public Sub PickerListsThemesPreselectsTheSavedOneAndSavesTheChoice()
        ' Creates the Themes directory, which may not exist before the first file is written.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(ThemeFile("x")))
        IO.File.WriteAllText(ThemeFile("Dark"), "")
        IO.File.WriteAllText(ThemeFile("Light"), "")
        cSettings.sSet("App_Theme", "Light")
        Dim Listed As String() = Nothing, Preselected As String = ""
        ' ShowDialog blocks, so the dialog is driven from the WhenShown timer inside its own modal
        ' loop.
        WhenShown(Function(F) TypeOf F Is frmThemePicker,
                  Sub(F)
                      Dim Themes As ListBox = CType(Child(F, "listThemes"), ListBox)
                      Listed = Themes.Items.Cast(Of String).ToArray
                      Preselected = Themes.SelectedItem.ToString
                      Themes.SelectedItem = "Dark"
                      CType(Child(F, "OK_Button"), Button).PerformClick()
                  End Sub)
        Assert.Equal(DialogResult.OK, New frmThemePicker().ShowDialog())
        ' "Default" is listed first, ahead of the themes found as files.
        Assert.Equal("Default", Listed(0))
        Assert.Contains("Dark", Listed)
        Assert.Contains("Light", Listed)
        Assert.Equal("Light", Preselected)
        ' Pressing OK stored the new selection, "Dark", in App_Theme.
        Assert.Equal("Dark", cSettings.sGet("App_Theme", ""))
    End Sub
End Class
