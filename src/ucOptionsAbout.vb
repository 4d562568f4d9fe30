''' <summary>
''' Shows a product name and a version; each write-only setter stores the value in a field and
''' copies it straight to its label.
''' </summary>
Public Class ucOptionsAbout


    Private _Product As String
    Private _Version As String


    Public WriteOnly Property Product() As String
        Set(ByVal Value As String)
            _Product = Value
            LabelProduct.Text = Value
        End Set
    End Property

    Public WriteOnly Property Version() As String
        Set(ByVal Value As String)
            _Version = Value
            LabelVersion.Text = Value
        End Set
    End Property

End Class
