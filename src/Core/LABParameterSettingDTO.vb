Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>The laboratory's settings that the result entry pages follow ("Y" or "N").</summary>
    Public Class LABParameterSettingDTO
        Public Property WorkListRequired As Char
        Public Property SCRequired As Char
    End Class

End Namespace
