''' <summary>
''' Exercises small WinForms helper classes, each test building its controls in code and asserting
''' their state afterwards: copying combo items and selecting by ID, switching controls and menu
''' items off and on, selecting text, drawing a font sample, snapshotting window parameters, and
''' timed waits.
''' </summary>
Public Class HelperTests
    <Fact>
    Public Sub ComboSubsCopyAndFindByID()
        Dim Source As New ComboBox, Target As New ComboBox
        Source.Items.Add(New clsComboItem("3", "Three"))
        Source.Items.Add(New clsComboItem("7", "Seven"))
        Target.Items.Add("old")
        Dim Subs As New clsComboSubs
        Subs.DuplicateComboBox(Source, Target)
        ' A count of 2 shows Target's "old" item was replaced by the two copies, not added to.
        Assert.Equal(2, Target.Items.Count)
        Subs.FindIDinCombo(7, Target)
        Assert.Equal(1, Target.SelectedIndex)
        Subs.FindIDinCombo(99, Target)
        ' An ID that is in no item still leaves index 0 selected here.
        Assert.Equal(0, Target.SelectedIndex)
    End Sub

    <Fact>
    Public Sub ControlsAndMenuItemsAreSwitchedOffAndOn()
        Dim F As New Form
        Dim B As New Button, C As New ComboBox, Inner As New Button, P As New Panel
        P.Controls.Add(Inner)
        F.Controls.AddRange({B, C, P})
        Dim Controls As New clsControls
        Controls.DisableControls(F)
        Assert.False(B.Enabled)
        Assert.False(C.Enabled)
        ' A WinForms child reads Enabled as False under a disabled parent, so True here also means
        ' P itself was left enabled.
        Assert.True(Inner.Enabled)
        Controls.EnableControls(F)
        Assert.True(B.Enabled And C.Enabled)

        Dim Top As New ToolStripMenuItem("File")
        Dim Open As New ToolStripMenuItem("Open")
        ' The separator is mixed in with the menu items in the same dropdown.
        Top.DropDownItems.AddRange({Open, New ToolStripSeparator})
        Dim Context As New ContextMenuStrip
        Dim Cut As New ToolStripMenuItem("Cut")
        Context.Items.Add(Cut)
        Dim Menus As New clsMenuSubs
        Menus.DisableDropdownItems(Top)
        Menus.DisableDropdownItems(Context)
        Assert.False(Open.Enabled)
        Assert.False(Cut.Enabled)
        Menus.EnableDropdownItems(Top)
        Menus.EnableDropdownItems(Context)
        Assert.True(Open.Enabled And Cut.Enabled)
        F.Dispose()
    End Sub

    <Fact>
    Public Sub TextIsHighlighted()
        Dim F As New Form
        Dim T As New TextBox With {.Text = "select me"}
        F.Controls.Add(T)
        F.Show()
        Dim Text As New clsText
        Text.HighlightText(T)
        Assert.Equal("select me", T.SelectedText)
        F.Dispose()
    End Sub

    <Fact>
    Public Sub SampleIsDrawnOnItsBackgroundOrTexture()
        Dim P As New PictureBox With {.Size = New Size(60, 30)}
        Dim Sample As New clsDrawSample
        Sample.DrawSample(P, New Font(FontFamily.GenericSansSerif, 10), Color.Black, Color.White, "Ab")
        Dim Drawn As Bitmap = CType(P.Image, Bitmap)
        Assert.Equal(New Size(60, 30), Drawn.Size)
        ' The bottom-right corner lies clear of the 10-point "Ab", so it shows the White
        ' background; row 8 across the first 30 pixels must hold some text colour.
        Assert.Equal(Color.White.ToArgb, Drawn.GetPixel(59, 29).ToArgb)
        Assert.Contains(Enumerable.Range(0, 30).Select(Function(X) Drawn.GetPixel(X, 8).ToArgb), Function(A) A <> Color.White.ToArgb)

        Dim Texture As New Bitmap(20, 30)
        Using G As Graphics = Graphics.FromImage(Texture)
            G.Clear(Color.Green)
        End Using
        Sample.DrawSample(P, New Font(FontFamily.GenericSansSerif, 10), Color.Black, Color.White, "", Texture)
        Drawn = CType(P.Image, Bitmap)
        ' The texture is 20 pixels wide: x=10 falls inside it and is Green, while x=50 lies beyond
        ' it and stays White, so it is not stretched to the 60-pixel box.
        Assert.Equal(Color.Green.ToArgb, Drawn.GetPixel(10, 20).ToArgb)
        Assert.Equal(Color.White.ToArgb, Drawn.GetPixel(50, 20).ToArgb)
    End Sub

    <Fact>
    Public Sub WindowParametersAreASnapshot()
        Dim F As New Form With {.Size = New Size(300, 200), .Location = New Point(5, 6)}
        Dim W As New clsWinParam(F)
        ' Resizing after construction checks that clsWinParam kept the values it read then.
        F.Size = New Size(400, 250)
        Assert.Equal(New Size(300, 200), W.WindowSize)
        Assert.Equal(New Point(5, 6), W.WindowLoc)
        Assert.Equal(FormWindowState.Normal, W.WindowState)
    End Sub

    <Fact>
    Public Sub DelaysWaitAndKeepTheWindowResponding()
        Dim Ticks As Integer = 0
        Dim T As New Timer With {.Interval = 50}
        AddHandler T.Tick, Sub() Ticks += 1
        T.Start()
        Dim Watch As Stopwatch = Stopwatch.StartNew
        cDelay.Delay(0.5)
        Assert.InRange(Watch.ElapsedMilliseconds, 450, 2000)
        ' Tick only runs while messages are processed, so a nonzero count shows Delay kept the
        ' window responding during its half second.
        Assert.True(Ticks > 0)
        Watch.Restart()
        ' Sleep takes milliseconds where Delay takes seconds: 1200 here against 0.5 above.
        cDelay.Sleep(1200)
        Assert.InRange(Watch.ElapsedMilliseconds, 1100, 3000)
        Watch.Restart()
        cDelay.Sleep(0)
        cDelay.RegularDoEvents()
        cDelay.DoEvents()
        ' Zero-length and single-pass calls together must finish within 100 milliseconds.
        Assert.InRange(Watch.ElapsedMilliseconds, 0, 100)
        T.Stop()
    End Sub
End Class
