' Turns each colour theme into a display name taken from the localized resource strings, and keeps
' the currently chosen theme. The enum gives every theme a fixed integer from 0 to 16, with
' white-hot and black-hot variants on neighbouring numbers. getColourThemeString reads nothing
' from the ColourTheme property; callers pass the theme they want named.
Option Strict Off
Option Explicit On
Namespace TIC
Partial Public Class ColourPalette

    ''' <summary>
    ''' Each member is pinned to an explicit integer, so reordering the members does not change the
    ''' number behind any theme.
    ''' </summary>
    Enum COLOUR_THEMES
        GREYSCALE_WHITEHOT = 0
        GREYSCALE_BLACKHOT = 1

        HEATFINDER_RED_WHITEHOT = 2
        HEATFINDER_RED_BLACKHOT = 3

        HEATFINDER_SOFTRED_WHITEHOT = 4
        HEATFINDER_SOFTRED_BLACKHOT = 5

        HEATMARKER_RED = 6
        HEATMARKER_SOFTRED = 7

        HALFCOLOUR_WHITEHOT = 8
        FULLCOLOUR1_WHITEHOT = 9
        FULLCOLOUR2_WHITEHOT = 10
        FULLCOLOUR3_WHITEHOT = 11

        GREENSCALE_WHITEHOT = 12

        NIGHTSEEKER_RED_WHITEHOT = 13
        NIGHTSEEKER_RED_BLACKHOT = 14

        NIGHTSEEKER_GREEN_WHITEHOT = 15
        NIGHTSEEKER_GREEN_BLACKHOT = 16
    End Enum

    ''' <summary>
    ''' Looks up the "TIC.LanguageStrings" resources in the assembly that defines gui, so GetString
    ''' returns text for the current UI culture.
    ''' </summary>
    Private LocRM As New System.Resources.ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)
    ''' <summary>
    ''' Builds each resource key as "COLOUR_THEME." plus the member name, one case per member. A new
    ''' theme therefore needs both a new case here and a matching resource entry.
    ''' </summary>
    Public Function getColourThemeString(ByVal colTheme As COLOUR_THEMES) As String
        Dim colThemeString As String
        Select Case colTheme
            Case COLOUR_THEMES.GREYSCALE_BLACKHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.GREYSCALE_BLACKHOT")
            Case COLOUR_THEMES.GREYSCALE_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.GREYSCALE_WHITEHOT")

            Case COLOUR_THEMES.HEATFINDER_RED_BLACKHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.HEATFINDER_RED_BLACKHOT")
            Case COLOUR_THEMES.HEATFINDER_RED_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.HEATFINDER_RED_WHITEHOT")

            Case COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.HEATFINDER_SOFTRED_BLACKHOT")
            Case COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.HEATFINDER_SOFTRED_WHITEHOT")

            Case COLOUR_THEMES.HEATMARKER_RED
                colThemeString = LocRM.GetString("COLOUR_THEME.HEATMARKER_RED")
            Case COLOUR_THEMES.HEATMARKER_SOFTRED
                colThemeString = LocRM.GetString("COLOUR_THEME.HEATMARKER_SOFTRED")

            Case COLOUR_THEMES.GREENSCALE_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.GREENSCALE_WHITEHOT")

            Case COLOUR_THEMES.HALFCOLOUR_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.HALFCOLOUR_WHITEHOT")
            Case COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.FULLCOLOUR1_WHITEHOT")
            Case COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.FULLCOLOUR2_WHITEHOT")
            Case COLOUR_THEMES.FULLCOLOUR3_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.FULLCOLOUR3_WHITEHOT")

            Case COLOUR_THEMES.NIGHTSEEKER_RED_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.NIGHTSEEKER_RED_WHITEHOT")
            Case COLOUR_THEMES.NIGHTSEEKER_RED_BLACKHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.NIGHTSEEKER_RED_BLACKHOT")

            Case COLOUR_THEMES.NIGHTSEEKER_GREEN_WHITEHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.NIGHTSEEKER_GREEN_WHITEHOT")
            Case COLOUR_THEMES.NIGHTSEEKER_GREEN_BLACKHOT
                colThemeString = LocRM.GetString("COLOUR_THEME.NIGHTSEEKER_GREEN_BLACKHOT")

        End Select
        ' For a value that matches no case, such as an integer 17 cast to COLOUR_THEMES,
        ' colThemeString is never assigned and Nothing is returned. GetString also gives Nothing
        ' for a key missing from the resources.
        Return colThemeString
    End Function
    ''' <summary>
    ''' Starts at 0, which is GREYSCALE_WHITEHOT, until the property is set.
    ''' </summary>
    Private m_colTheme As COLOUR_THEMES
    Public Property ColourTheme() As COLOUR_THEMES
        Get
            ColourTheme = m_colTheme
        End Get
        Set(ByVal Value As COLOUR_THEMES)
            m_colTheme = Value
        End Set
    End Property
End Class
End Namespace
