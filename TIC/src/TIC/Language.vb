' Holds the user's chosen interface language and stores it between runs. save writes a two-letter
' code through the Visual Basic per-user settings store, and load reads that code back. load then
' switches the current thread's UI culture to French or German.
Imports System.Threading
Imports System.Globalization
Imports Utilities.Conversion



Namespace TIC

    Public Class Language

        Private currentLanguage As supportedLanguages

        ''' <summary>
        ''' These codes are what save writes and getFromRegistry parses, so the two lists must
        ''' match.
        ''' </summary>
        Public Overrides Function ToString() As String

            Dim lang As String

            Select Case currentLanguage

                Case supportedLanguages.ENGLISH
                    lang = "UK"
                Case supportedLanguages.FRENCH
                    lang = "FR"
                Case supportedLanguages.GERMAN
                    lang = "DE"
            End Select


            Return lang
        End Function

        Public Enum supportedLanguages

            ENGLISH
            FRENCH
            GERMAN

        End Enum

        Public Property chosenLanguage() As supportedLanguages
            Get
                Return currentLanguage
            End Get
            Set(ByVal value As supportedLanguages)
                currentLanguage = value

            End Set
        End Property

        Public Sub save()

            SaveSetting("TIC", "Startup", "Lang", ToString)

        End Sub

        ''' <summary>
        ''' An English or unreadable setting changes neither the stored choice nor the thread
        ''' culture.
        ''' </summary>
        Public Sub load()

            Dim selectedLanguage As supportedLanguages
            selectedLanguage = getFromRegistry()

            Select Case selectedLanguage

                Case supportedLanguages.FRENCH

                    currentLanguage = supportedLanguages.FRENCH
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr-FR")
                Case supportedLanguages.GERMAN

                    currentLanguage = supportedLanguages.GERMAN
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
            End Select

        End Sub

        ''' <summary>
        ''' A missing key makes GetSetting return an empty string, and an ArgumentException leaves
        ''' sett as Nothing; either way no case matches, and the function falls through to the
        ''' enum's default value, which is ENGLISH.
        ''' </summary>
        Private Function getFromRegistry() As supportedLanguages

            Dim sett As String

            Try

                sett = GetSetting("TIC", "Startup", "Lang")

            Catch ex As ArgumentException

                currentLanguage = supportedLanguages.ENGLISH

            End Try

            Select Case sett

                Case "UK"
                    Return supportedLanguages.ENGLISH

                Case "FR"
                    Return supportedLanguages.FRENCH

                Case "DE"
                    Return supportedLanguages.GERMAN

            End Select
        End Function
    End Class


End Namespace
