' Colours WinForms windows by control type. A theme file maps each full type name to a foreground
' and background colour, and LoadTheme reads it into colColours. ApplyTheme then walks the control
' tree of every open form, painting listed types and resetting the rest to system defaults, with
' an extra pass for the items of menu and status strips. WriteColours works the other way, saving
' the colours each type has on a form in the same line format, so a form's look can become a
' theme.
Imports LibLorbeto
Imports LibLorbetoWin.Globals.modGlobals
Imports LibLorbetoWin.App
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Drawing

Namespace RenreVel
Public Class clsTheme
    Private Class clsColourItem
        Public ControlName As String
        Public FGColour As Color
        Public BGColour As Color
    End Class

    ''' <summary>
    ''' Keyed by the full type name from GetType.ToString, e.g. System.Windows.Forms.Button; a
    ''' derived control reports its own type name and needs its own entry.
    ''' </summary>
    Private colColours As New clsCollection(Of clsColourItem)
    ''' <summary>
    ''' Name of the theme now held in colColours; LoadTheme skips reading when asked for it again.
    ''' </summary>
    Private CurrentTheme As String = ""
    Private ThemePath As String = IO.Path.Combine(App.App.Path, "Themes")


    Public Sub ApplyTheme()
        Me.LoadTheme(cSettings.sGet("App_Theme", "Default"))

        For Each F As Form In Application.OpenForms
            Me.ApplyToForm(F)
        Next
    End Sub

    Public Function ApplyToForm(ByRef F As Form) As Boolean
        For Each CC As Control In F.Controls
            Me.ApplyToControls(CC)
        Next
        Return True
    End Function


    Private Function ApplyToControls(ByRef C As Control) As Boolean
        Try
            For Each CC As Control In C.Controls
                Me.ApplyToControls(CC)
            Next
        Catch
        End Try

        Try
            Dim ControlType As String = C.GetType.ToString
            If Me.colColours.Contains(ControlType) = True Then
                Dim _Col As clsColourItem = Me.colColours(ControlType)
                C.ForeColor = _Col.FGColour
                C.BackColor = _Col.BGColour
                Select Case ControlType
                    Case "System.Windows.Forms.MenuStrip"
                        Me.ApplyToMenuStrip(C)
                    Case "System.Windows.Forms.StatusStrip"
                        Me.ApplyToStatusStrip(C)
                    Case "System.Windows.Forms.TabPage"
                        Me.ApplyToTabPage(C)
                End Select
            Else
                ' Unlisted types are reset, so switching themes removes colours left by the
                ' previous one.
                C.ForeColor = Control.DefaultForeColor
                C.BackColor = Control.DefaultBackColor
            End If
        Catch
        End Try

    End Function


    Private Sub ApplyToMenuStrip(C As Control)
        Dim MS As MenuStrip = CType(C, MenuStrip)
        ' Only the strip's top-level items are visited; items inside drop-down menus keep their
        ' colours.
        For Each TS As ToolStripItem In MS.Items
            Me.ApplyToToolStripItem(TS)
        Next
    End Sub

    Private Sub ApplyToStatusStrip(C As Control)
        Dim MS As StatusStrip = CType(C, StatusStrip)
        For Each TS As ToolStripItem In MS.Items
            Me.ApplyToToolStripItem(TS)
        Next
    End Sub

    Private Function ApplyToToolStripItem(ByRef T As ToolStripItem) As Boolean
        Try
            Dim ControlType As String = T.GetType.ToString
            ' Unlike controls, items whose type is not in the theme keep their current colours.
            If Me.colColours.Contains(ControlType) = True Then
                Dim _Col As clsColourItem = Me.colColours(ControlType)
                T.ForeColor = _Col.FGColour
                T.BackColor = _Col.BGColour
            End If
        Catch
        End Try
    End Function

    Private Function ApplyToTabPage(ByRef T As TabPage) As Boolean
        Try
            Dim ControlType As String = T.GetType.ToString
            If Me.colColours.Contains(ControlType) = True Then
                Dim _Col As clsColourItem = Me.colColours(ControlType)
                T.ForeColor = _Col.FGColour
                T.BackColor = _Col.BGColour
            End If
        Catch
        End Try
    End Function

    Public Function WriteColours(F As Form, Filename As String) As Boolean
        Dim cCol As New clsCollection(Of clsColourItem)
        For Each C As Control In F.Controls
            Me.GetColours(C, cCol)
        Next
        Dim v As New System.Text.StringBuilder
        For Each CI As clsColourItem In cCol
            ' Each type becomes one line such as
            ' System.Windows.Forms.Button,FG:0/0/0,BG:240/240/240, the format LoadTheme parses;
            ' alpha is not written, so loaded colours are opaque.
            v.Append(CI.ControlName & ",FG:" & CI.FGColour.R & "/" & CI.FGColour.G & "/" & CI.FGColour.B & ",")
            v.AppendLine("BG:" & CI.BGColour.R & "/" & CI.BGColour.G & "/" & CI.BGColour.B)
        Next


        cFile.WriteAsciiForced(Filename, v.ToString)

        Return True
    End Function


    Private Function GetColours(C As Object, ByRef cCol As clsCollection(Of clsColourItem)) As Boolean
        Try
            If TypeOf C Is Control Then
                For Each cCx As Control In CType(C, Control).Controls
                    ' Descendants are recorded before the control itself, and the first colours
                    ' stored for a type win, so a nested instance's colours take precedence over
                    ' an outer one of the same type.
                    Me.GetColours(cCx, cCol)
                Next
            End If
        Catch
        End Try

        Try
            If TypeOf C Is MenuStrip Then
                ' A failed cast on an item that is not a ToolStripMenuItem is caught outside the
                ' loop, so that strip's remaining items are not visited.
                For Each mtsi As ToolStripMenuItem In CType(C, MenuStrip).Items
                    Me.GetColours(mtsi, cCol)
                Next
            End If
        Catch
        End Try

        Try
            Dim ControlType As String = C.GetType.ToString
            If cCol.Contains(ControlType) = False Then
                Dim _colX As New clsColourItem
                _colX.ControlName = C.GetType.ToString
                _colX.FGColour = C.ForeColor
                _colX.BGColour = C.BackColor
                cCol.Add(_colX, ControlType)
            End If
        Catch
        End Try

        Return True
    End Function

    Private Function LoadTheme(ThemeName As String) As Boolean
        Try
            If ThemeName <> CurrentTheme Then
                ' The table is cleared before the file is read, so an empty file returns False
                ' with no colours loaded and CurrentTheme unchanged.
                colColours.Clear()
                Dim ThemeData As String = cFile.ReadAsciiForcedF(Path.Combine(Me.ThemePath, ThemeName & ".txt"))
                If ThemeData.Length = 0 Then
                    Return False
                End If
                Dim strRows As String()
                Dim strParts As String()
                strRows = Split(Replace(ThemeData, vbCr, ""), vbLf)
                For r As Integer = 0 To strRows.Length - 1
                    strParts = Split(strRows(r), ",")
                    ' Blank or malformed lines that do not split into exactly three fields are
                    ' skipped; for a repeated type name the first line wins.
                    If strParts.Length = 3 Then
                        Dim _col As New clsColourItem
                        _col.ControlName = strParts(0)
                        _col.FGColour = Me.ExtractColour(strParts(1))
                        _col.BGColour = Me.ExtractColour(strParts(2))
                        If Me.colColours.Contains(_col.ControlName) = False Then
                            Me.colColours.Add(_col, _col.ControlName)
                        End If
                    End If
                Next
                Me.CurrentTheme = ThemeName
                Return True
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Private Function ExtractColour(strColour As String) As Color
        Try
            Dim strParts As String()
            ' Text after the first colon is split on slashes: for FG:12/34/56 the colon is at
            ' position 3, so Mid from 4 gives 12/34/56 and RGB 12, 34, 56; with no colon InStr
            ' returns 0 and the whole string is used.
            strParts = Split(Mid(strColour, InStr(strColour, ":") + 1), "/")
            If strParts.Length = 3 Then
                ' Non-numeric parts make CInt throw and values outside 0 to 255 make FromArgb
                ' throw; the exception reaches LoadTheme's caller.
                Return Color.FromArgb(CInt(strParts(0)), CInt(strParts(1)), CInt(strParts(2)))
            Else
                Throw New Exception("Invalid colour in " & MethodBase.GetCurrentMethod.Name)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
