' Plain stand-in for the DevExpress report classes, which no registry here serves: only what the
' plug-in calls. It keeps texts and data bindings so that a previewer can read them back; it has no
' layout, bands, rendering or export.
Namespace DevExpress.XtraReports.UI

    Public Class XtraReport
        Public Property DataSource As Object
        Public Property DataMember As String
        Public ReadOnly Property Controls As New List(Of XRControl)
    End Class

    Public Class XRControl
        Public Property Name As String
        Public Property Text As String = ""
        Public ReadOnly Property DataBindings As New XRBindingCollection
    End Class

    Public Class XRLabel
        Inherits XRControl
    End Class

    Public Class XRTableCell
        Inherits XRControl
    End Class

    Public Class XRBinding
        Public Property PropertyName As String
        Public Property DataSource As Object
        Public Property DataMember As String
    End Class

    Public Class XRBindingCollection
        Inherits List(Of XRBinding)

        Public Overloads Function Add(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String) As XRBinding
            Dim binding As New XRBinding With {.PropertyName = propertyName, .DataSource = dataSource, .DataMember = dataMember}
            Add(binding)
            Return binding
        End Function
    End Class

End Namespace
