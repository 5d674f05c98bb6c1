Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The lab's parameters for a hospital and lab.</summary>
    Public Class LABParameterSettingDTO
        Public Property WorkListRequired As Char
        Public Property SCRequired As Char
    End Class
End Namespace
