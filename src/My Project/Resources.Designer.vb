Namespace My.Resources

    ''' <summary>
    ''' The resources of Resources.resx, read through the project's ResourceManager.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property l33ticon() As System.Drawing.Icon
            Get
                Dim manager As New System.Resources.ResourceManager("l33t.Resources", GetType(Resources).Assembly)
                Return CType(manager.GetObject("l33ticon"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
