' Stand-in for GrapeCity.Win.ElTabelle, a commercial grid library that no registry serves.
' The launcher form only holds a hidden MultiRowSheet whose template data is empty.
Namespace GrapeCity.Win.ElTabelle

    Public Class TemplateData
    End Class

    Public Class MultiRowSheet
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Public Property Data As TemplateData

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
