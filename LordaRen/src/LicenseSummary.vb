Public Class LicenseSummary
    ''' <summary>
    ''' Can only be retrieved
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' We don't want callers to change this value
    ''' </remarks>
    Public ReadOnly Property State As LicenseState = LicenseState.LicenseError

    Public ReadOnly Property Owning As Int16

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The constructors are the only place the read-only State and Owning values can be set.
    ''' </summary>
    Public Sub New(state As LicenseState, Optional owning As Int16 = 0)
        _State = state
        _Owning = owning
    End Sub
End Class
