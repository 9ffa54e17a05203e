' Holds the application's UI font, built lazily on first access from a fixed default face and a
' size read from settings. Setting UIFont saves the name and size to settings and then rebuilds
' the font.
Imports System.Drawing
Imports LibLorbetoWin.Globals

Public Class clsUIFont
    Private mvarUIFont As Font
    Private mvarDefaultUIFont As Font

    Private Initialised As Boolean

    Private Sub Init()

        Try
            mvarDefaultUIFont = New Font("Segoe UI", 10.25)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            ' The fallback font is italic and struck out, so it is visible on screen that the
            ' intended face could not be built.
            mvarDefaultUIFont = New Font(SystemFonts.DefaultFont, FontStyle.Italic Or FontStyle.Strikeout)
        End Try

        Try
            ' Only the size comes from settings; the FormFont name saved by the setter is not read
            ' here.
            mvarUIFont = New Font(mvarDefaultUIFont.Name, cSettings.sGet("UIFontSize", mvarDefaultUIFont.Size))
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            ' On failure the UI font and the default font are the same object.
            mvarUIFont = mvarDefaultUIFont
        End Try

        Initialised = True
    End Sub

    Public ReadOnly Property DefaultUIFont As Font
        Get
            If Not Initialised Then Init()
            Return mvarDefaultUIFont
        End Get
    End Property

    Public Property UIFont As Font
        Get
            If Not Initialised Then Init()
            Return mvarUIFont
        End Get
        Set(value As Font)
            ' Settings are written before the font is built, so they are saved even if
            ' construction fails. Init runs first, so a later read keeps the font set here.
            If Not Initialised Then Init()
            cSettings.sSet("FormFont", value.Name)
            cSettings.sSet("UIFontSize", value.Size)
            Try
                mvarUIFont = New Font(value.Name, value.Size)
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Set
    End Property
End Class
