' Stand-in for the registration component License.clsReg, which is not to be had here. It holds
' the settings that modSheep.Main gives it, and its licence check always refuses.
Namespace Global.License
    Public Class clsReg
        Public intMaxAttempt As Integer
        Public intProtectionType As Integer
        Public strProtectionvalue As String
        Public strLinkRegistration As String
        Public strPathname As String
        Public strThisApp As String
        Public strThisSection As String
        Public intPasscode As Integer
        Public strApplicationName As String

        ''' <summary>
        ''' No key, counter, setting, file or date makes this pass.
        ''' </summary>
        Public Function CheckReg() As Boolean
            Return False
        End Function
    End Class
End Namespace
