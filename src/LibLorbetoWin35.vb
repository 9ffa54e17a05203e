' Holds a named colour theme of six colour slots and applies it to a Windows Forms form, its menus
' and its lists. The constructor registers each slot with a default colour and then copies the
' current colours into private fields. SetTheme refreshes those fields and walks the control tree,
' styling each control by its type. Reset shares the Force flag with the list view routine so that
' custom item text colours are overwritten only during a reset. DataAsXML and CreateFromXML turn
' the slot colours into tagged text and read them back, and SaveTheme and LoadTheme pass that text
' through a file.
Imports System.Drawing
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports LibLorbeto
Imports LibLorbetoControls
Imports LibLorbetoWin.Globals

''' <summary>
''' Key strings shared by the constructor, the colour cache and the Colour indexer; each is also the
''' element name used when the theme is saved.
''' </summary>
Public Class ColourNamesBase
    Public Shared MenuFG As String = "MenuFG"
    Public Shared MenuBG As String = "MenuBG"
    Public Shared TextFG As String = "TextFG"
    Public Shared ControlBG As String = "ControlBG"
    Public Shared FormBG As String = "FormBG"
    Public Shared FieldBG As String = "FieldBG"
End Class

Public Class clsThemeNew
    Implements ITheme

    Public Const OpenTag As String = "<Theme>"
    Public Const CloseTag As String = "</Theme>"
    Public Const Prefix As String = "RenreVel_"

    Private strName As String = "Default"
    Private PCT As New ProfessionalColorTable
    ' ReSharper disable once InconsistentNaming
    Public colColours As New clsCollection(Of ThemeItem)
    ''' <summary>
    ''' Copies of slot colours, refreshed only by CacheVariables, so a change made through Colour
    ''' takes effect on the next SetTheme.
    ''' </summary>
    Private MenuFG As Color
    Private MenuBG As Color
    Private TextFG As Color
    Private FormBG As Color
    Private FieldBG As Color
    Private ControlBG As Color
    ''' <summary>
    ''' True only while Reset runs SetTheme, so list items that carry their own text colour are
    ''' recoloured too.
    ''' </summary>
    Private Force As Boolean = False
    ''' <summary>
    ''' IDs start at 1 because NextID increments before returning; the six constructor slots get IDs
    ''' 1 to 6.
    ''' </summary>
    Public IDCount As Integer = 0

    Public Sub New()
        Add(ColourNamesBase.MenuFG, "Menu Text", DefaultMenuFG, True)
        Add(ColourNamesBase.MenuBG, "Menu Background", DefaultMenuBG, False)
        Add(ColourNamesBase.TextFG, "Standard Text", DefaultTextFG, True)
        Add(ColourNamesBase.ControlBG, "Control Background", DefaultControlBG, False)
        Add(ColourNamesBase.FormBG, "Form Background", DefaultFormBG, False)
        Add(ColourNamesBase.FieldBG, "Data Field Background (Lists, textboxes, etc)", DefaultFieldBG, False)
        CacheVariables()
    End Sub

    ''' <summary>
    ''' The slot is stored under ColourName, which is the key later used by Colour, DefaultColour
    ''' and the text format.
    ''' </summary>
    Public Sub Add(ByVal ColourName As String, ByVal Description As String, ByVal DefaultColour As System.Drawing.Color, ByVal IsText As Boolean)
        Dim TI As New ThemeItem(NextID(), ColourName, Description, DefaultColour, IsText)
        colColours.Add(TI, ColourName)
    End Sub

    Public Property ThemeName() As String Implements ITheme.ThemeName
        Get
            Return strName
        End Get
        Set(ByVal value As String)
            strName = value
        End Set
    End Property

    ''' <summary>
    ''' SetTheme catches its own exceptions, so Force is always cleared again afterwards.
    ''' </summary>
    Public Sub Reset(ByVal F As Form) Implements ITheme.Reset
        SetToDefault()
        Force = True
        SetTheme(F)
        Force = False
    End Sub

    Public Sub SetToDefault() Implements ITheme.SetToDefault
        For Each TI As ThemeItem In colColours
            TI.Color = TI.DefaultColor
        Next
        CacheVariables()
    End Sub

    Public Function NextID() As Integer
        IDCount += 1
        Return IDCount
    End Function

    Private Sub CacheVariables()
        Try
            MenuFG = Colour(ColourNamesBase.MenuFG)
            MenuBG = Colour(ColourNamesBase.MenuBG)
            TextFG = Colour(ColourNamesBase.TextFG)
            FormBG = Colour(ColourNamesBase.FormBG)
            FieldBG = Colour(ColourNamesBase.FieldBG)
            ControlBG = Colour(ColourNamesBase.ControlBG)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the registered default for a slot and ignores whatever colour it currently holds.
    ''' </summary>
    Public Function DefaultColour(ByVal Name As String) As Color Implements ITheme.DefaultColour
        Return colColours.ByKey(Name).DefaultColor
    End Function

    Public Sub SetTheme(ByVal F As Form) Implements ITheme.SetTheme
        Try
            ' Re-caching first picks up any colours changed through Colour or CreateFromXML since
            ' the last call.
            CacheVariables()
            For Each C As Control In F.Controls
                ApplyToControls(C)
            Next
            F.ForeColor = TextFG
            F.BackColor = FormBG
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Children are styled before the control itself. A failure inside a child subtree is logged in
    ''' its own Try block, so this control is still styled. The return value is always True.
    ''' </summary>
    Private Function ApplyToControls(ByVal C As Control) As Boolean
        Try
            For Each CC As Control In C.Controls
                ApplyToControls(CC)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try

        Try
            If TypeOf C Is ListView Then
                SetTheme(CType(C, ListView))
            ElseIf TypeOf C Is ListViewNF Then
                SetTheme(CType(C, ListView))
            ElseIf TypeOf C Is CustomControls.SJList Then
                With CType(C, CustomControls.SJList)
                    .ForeColor = TextFG
                    .BackColor = FieldBG
                End With
            ElseIf TypeOf C Is TextBox Then
                With CType(C, TextBox)
                    .ForeColor = TextFG
                    .BackColor = FieldBG
                End With
            ElseIf TypeOf C Is MenuStrip Then
                ApplyToMenu(CType(C, ToolStrip))
            ElseIf TypeOf C Is clsTabControl Then
                Dim T As clsTabControl = CType(C, clsTabControl)
                ' Colours are compared by ARGB value. With the system control colour the tabs draw
                ' normally; any other colour switches them to owner-drawn mode.
                If ControlBG.ToArgb = SystemColors.Control.ToArgb Then
                    T.DrawMode = TabDrawMode.Normal
                    T.Refresh()
                Else
                    T.DrawMode = TabDrawMode.OwnerDrawFixed
                    T.Refresh()
                End If
            ElseIf TypeOf C Is CustomTabControl Then
                Dim T As CustomTabControl = CType(C, CustomTabControl)
                For Each TP As TabPage In T.TabPages
                    TP.ForeColor = TextFG
                Next
            ElseIf TypeOf C Is ContextMenuStrip Then
                ApplyToMenu(CType(C, ToolStrip))
            ElseIf TypeOf C Is GroupBox Then
                C.ForeColor = MenuFG
                C.BackColor = ControlBG
            Else
                ' In the default theme, WindowText maps to the text slot and ControlText to the
                ' menu text slot. Any other colour, including one set by an earlier pass, becomes
                ' the text slot colour.
                If C.ForeColor.ToArgb = SystemColors.WindowText.ToArgb Then
                    C.ForeColor = TextFG
                ElseIf C.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
                    C.ForeColor = MenuFG
                Else
                    C.ForeColor = TextFG
                End If
                C.BackColor = ControlBG
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
        Return True
    End Function

    Private Sub ApplyToMenu(ByVal M As ToolStrip)
        Try
            For Each MC As Object In M.Items
                If TypeOf MC Is ToolStripMenuItem Then
                    ApplyToSubmenus(CType(MC, ToolStripMenuItem))
                ElseIf TypeOf MC Is ToolStripItem Then
                    ApplyToToolStrip(CType(MC, ToolStripItem))
                End If
            Next
            M.ForeColor = MenuFG
            ' When the menu background still equals the system menu default, setting Color.Empty
            ' leaves the strip with its own default background instead of a fixed colour.
            If MenuBG.ToArgb = DefaultMenuBG.ToArgb Then
                M.BackColor = Color.Empty
            Else
                M.BackColor = MenuBG
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Recurses through nested drop-down menus so items at every depth get the menu colours.
    ''' </summary>
    Private Sub ApplyToSubmenus(ByVal T As ToolStripMenuItem)
        Try
            For Each TI As Object In T.DropDownItems
                If TypeOf TI Is ToolStripMenuItem Then
                    ApplyToSubmenus(CType(TI, ToolStripMenuItem))
                ElseIf TypeOf TI Is ToolStripItem Then
                    ApplyToToolStrip(CType(TI, ToolStripItem))
                End If
            Next
            T.ForeColor = MenuFG
            If MenuBG.ToArgb = DefaultMenuBG.ToArgb Then
                T.BackColor = Color.Empty
            Else
                T.BackColor = MenuBG
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ApplyToToolStrip(ByVal T As ToolStripItem)
        Try
            T.ForeColor = MenuFG
            If MenuBG.ToArgb = DefaultMenuBG.ToArgb Then
                T.BackColor = Color.Empty
            Else
                T.BackColor = MenuBG
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Items that use one style for all their sub-items are coloured as a whole; otherwise each
    ''' sub-item is coloured. Text colour is replaced only if it is still the system WindowText,
    ''' unless Force is set.
    ''' </summary>
    Private Sub SetTheme(ByVal L As ListView)
        Try
            For Each LI As ListViewItem In L.Items
                If LI.UseItemStyleForSubItems Then
                    If Force Or LI.ForeColor = SystemColors.WindowText Then
                        LI.ForeColor = TextFG
                    End If
                    LI.BackColor = FieldBG
                Else
                    For Each SubItem As ListViewItem.ListViewSubItem In LI.SubItems
                        If Force Or SubItem.ForeColor = SystemColors.WindowText Then
                            SubItem.ForeColor = TextFG
                        End If
                        SubItem.BackColor = FieldBG
                    Next
                End If
            Next
            ' List text colour is left alone while the theme text still matches the system
            ' WindowText.
            If TextFG.ToArgb <> SystemColors.WindowText.ToArgb Then
                L.ForeColor = TextFG
            End If
            ' Owner drawing is turned on only when the field background differs from the system
            ' Window colour.
            If FieldBG.ToArgb <> SystemColors.Window.ToArgb Then
                L.OwnerDraw = True
            Else
                L.OwnerDraw = False
            End If
            L.BackColor = FieldBG
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Output is the open tag, a ThemeName element, one colour element per slot named by the slot's
    ''' name, and then the close tag.
    ''' </summary>
    Public Function DataAsXML() As String Implements ITheme.DataAsXML
        Dim SB As New StringBuilder
        SB.AppendLine(OpenTag)
        SB.AppendLine(cXML.Enclose(ThemeName, "ThemeName"))
        For Each TI As ThemeItem In colColours
            SB.AppendLine(cXML.EncloseColour(TI.Color, TI.Name))
        Next
        SB.AppendLine(CloseTag)
        Return SB.ToString
    End Function

    ''' <summary>
    ''' Empty input returns False and changes nothing. Only registered slots are read by name, so
    ''' any other elements in the text are not used. The cached fields are refreshed only when
    ''' SetTheme or SetToDefault runs next.
    ''' </summary>
    Public Function CreateFromXML(ByVal XML As String) As Boolean Implements ITheme.CreateFromXML
        CreateFromXML = False
        Try
            If XML.Length > 0 Then
                ThemeName = cXML.Extract(XML, "ThemeName")
                For Each TI As ThemeItem In colColours
                    TI.Color = cXML.ExtractColour(XML, TI.Name)
                Next
                CreateFromXML = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Function

    Public Function LoadTheme(ByVal Filename As String) As Boolean
        Try
            Dim strTheme As String = cFile.ReadAsciiForcedF(Filename)
            Return CreateFromXML(strTheme)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    Public Function SaveTheme(ByVal Filename As String) As Boolean
        Try
            Return cFile.WriteAsciiForced(Filename, DataAsXML)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Default property, so a theme can be indexed directly by slot name, for example
    ''' theme(ColourNamesBase.TextFG).
    ''' </summary>
    Default Public Property Colour(ByVal ColourName As String) As Color
        Get
            Return colColours.ByKey(ColourName).Color
        End Get
        Set(ByVal value As Color)
            colColours.ByKey(ColourName).Color = value
        End Set
    End Property
End Class
