' Default colour for each theme slot, taken from the system colours when the module is first used.
Imports System.Drawing

Public Module modThemeConst
    Public DefaultMenuFG As Color = SystemColors.MenuText
    Public DefaultMenuBG As Color = SystemColors.Menu
    Public DefaultTextFG As Color = SystemColors.WindowText
    Public DefaultFormBG As Color = SystemColors.Control
    Public DefaultFieldBG As Color = SystemColors.Window
    Public DefaultControlBG As Color = SystemColors.ButtonFace
End Module
