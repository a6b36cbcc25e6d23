' plain stand-in for the DataDynamics.ActiveReports report renderer: the sections and the controls
' of a layout (label, text box, line) as the report's code reaches them.
Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    Public MustInherit Class Section
        Public Event Format As EventHandler
        Public ReadOnly Property Controls As New List(Of ReportControl)
        Public Property Visible As Boolean = True
        Public Property BackColor As Color = Color.Empty
        Friend Height As Single

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
        Friend DataField As String = ""
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
        Friend Bookmarks As New List(Of String)

        ' A "\" in the text nests the entry under the one before it (store\class).
        Public Sub AddBookmark(text As String)
            Bookmarks.Add(text)
        End Sub
    End Class

    ''' <summary>Position and size in inches, relative to the section.</summary>
    Public MustInherit Class ReportControl
        Public Property Visible As Boolean = True
        Public Property Left As Single
        Friend Top, Width, Height As Single
    End Class

    Public MustInherit Class TextControl
        Inherits ReportControl
        Public Property Text As String = ""
        Friend DataField, OutputFormat As String, Size As Single = 9, Bold As Boolean
        Friend Align As StringAlignment, Back As Color = Color.Empty, Border As Boolean
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class TextBox
        Inherits TextControl
        Public Property SummaryRunning As SummaryRunning
        ''' <summary>"Sum" (group sub-total of DataField) or "PageCount" (count, or number when running).</summary>
        Friend SummaryType As String = ""
    End Class

    Public Class Line
        Inherits ReportControl
        Friend X2, Y2 As Single
    End Class

End Namespace
