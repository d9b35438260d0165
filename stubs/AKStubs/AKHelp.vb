' Stand-in for the outside library AKHelp: the facts about the running system that RalvaNor shows.
Namespace AKHelp
    Public Class Info

        Public Function GetOSName() As String
            Return Environment.OSVersion.VersionString
        End Function

        Public Function GetOSArchitecture() As String
            Return If(Environment.Is64BitOperatingSystem, "64-bit", "32-bit")
        End Function

        Public Function IsGermany() As Boolean
            Return Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "de"
        End Function
    End Class
End Namespace
