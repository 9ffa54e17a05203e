''' <summary>
''' Defines a component that can create and load its data from XML
''' </summary>
Public Interface ITheme

    ''' <summary>
    ''' Get/set the name of the theme
    ''' </summary>
    Property ThemeName() As String

    ''' <summary>
    ''' Get the default colour for a given property name
    ''' </summary>
    ''' <param name="Name"> The name of the system colour </param>
    Function DefaultColour(ByVal Name As String) As Color

    ''' <summary>
    ''' Set all system colour properties for a Form to the default values
    ''' </summary>
    Sub Reset(ByVal F As Form)

    ''' <summary>
    ''' Copy the relevant system colour properties to a target Form
    ''' </summary>
    Sub SetTheme(ByVal F As Form)

    ''' <summary>
    ''' Produces the text that CreateFromXML reads back to rebuild this theme's data.
    ''' </summary>
    Function DataAsXML() As String

    ''' <summary>
    ''' Returns whether the given XML could be loaded into this theme.
    ''' </summary>
    Function CreateFromXML(ByVal XML As String) As Boolean

    ''' <summary>
    ''' Call to clear out internal data and reset to defaults
    ''' </summary>
    Sub SetToDefault()

End Interface
