Namespace Global.VelvoTix.CommonClasses

    ''' <summary>A postal address (registration and company info).</summary>
    Public Class Address
        ''' <summary>
        ''' Every part starts as "" so an Address that is never filled in reads as empty text, not
        ''' Nothing, and can be joined or compared without null checks.
        ''' </summary>
        Public Addr1 As String = ""
        Public Addr2 As String = ""
        Public City As String = ""
        Public State As String = ""
        Public Zip As String = ""
        Public Country As String = ""

        ''' <summary>
        ''' Replaces all six parts in one call, in parameter order. A Nothing argument is stored as
        ''' Nothing and does not fall back to "".
        ''' </summary>
        Public Sub SetFullAddress(addr1 As String, addr2 As String, city As String, state As String, zip As String, country As String)
            Me.Addr1 = addr1
            Me.Addr2 = addr2
            Me.City = city
            Me.State = state
            Me.Zip = zip
            Me.Country = country
        End Sub
    End Class

End Namespace
