' Stand-in for the DataDynamics ActiveReports report engine.
' SKELETON: declarations only; the engine follows (issue 5).
Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    Public MustInherit Class ARControl
        Public Name As String
        Public DataField As String
        Public Left, Top, Width, Height As Single
        Public Visible As Boolean = True
    End Class

    Public Class Label : Inherits ARControl
        Public Text As String
    End Class

    Public Class TextBox : Inherits ARControl
        Public Text As String
        Public SummaryRunning As SummaryRunning
    End Class

    Public Class Line : Inherits ARControl
    End Class

    Public Class Section
        Public Name As String
        Public Controls As New List(Of ARControl)
        Public Visible As Boolean = True
        Public BackColor As Color = Color.Transparent
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
    End Class

    Public Class PageHeader : Inherits Section : End Class
    Public Class PageFooter : Inherits Section : End Class
    Public Class GroupHeader : Inherits Section : End Class
    Public Class GroupFooter : Inherits Section : End Class
    Public Class Detail : Inherits Section
        Public Sub AddBookmark(ByVal strText As String)
        End Sub
    End Class

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class

    Public Class FieldCollection
        Private mdic As New Dictionary(Of String, Field)
        Public Sub Add(ByVal strName As String)
            mdic(strName) = New Field With {.Name = strName}
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs : Inherits EventArgs
            Public EOF As Boolean
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Fields As New FieldCollection
        Private mdicSections As New Dictionary(Of String, Section)

        Public ReadOnly Property Sections(ByVal strName As String) As Section
            Get
                Return mdicSections(strName)
            End Get
        End Property

        Public Sub LoadLayout(ByVal objType As Type, ByVal strResource As String)
        End Sub
    End Class

End Namespace
