''' <summary>Connection test used before stamping, cancelling or mailing: Conectado is True while a network other than loopback is up.</summary>
Friend Class class1

    Public ReadOnly Property Conectado As Boolean
        Get
            Return My.Computer.Network.IsAvailable
        End Get
    End Property

End Class
