Namespace Layout

    ''' <summary>
    ''' Base of the program's views: a header, a text box that takes the focus away from the
    ''' editing controls, and the labels for the last modification.
    ''' </summary>
    Public Class BaseClass_Form
        Inherits Form

        Protected txtFocus As New TextBox With {.Location = New Point(-100, -100), .Size = New Size(1, 1), .TabStop = False}
        Protected lblmodifiedDate As New Label With {.AutoSize = True, .Location = New Point(107, 445)}
        Protected lblModifiedUser As New Label With {.AutoSize = True, .Location = New Point(107, 465)}
        Private ReadOnly lblHeader As New Label With {.AutoSize = True, .Location = New Point(10, 10), .Font = New Font("Tahoma", 12.0!, FontStyle.Bold)}

        ''' <summary>A view is shown inside a workspace, so it has no frame of its own.</summary>
        Public Sub New()
            FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Controls.AddRange(New Windows.Forms.Control() {lblHeader, txtFocus, lblmodifiedDate, lblModifiedUser})
        End Sub

        Public Property HeaderText As String
            Get
                Return lblHeader.Text
            End Get
            Set(ByVal value As String)
                lblHeader.Text = value
            End Set
        End Property

        ''' <summary>The name the view is opened under.</summary>
        Public Property ViewName As String

    End Class

End Namespace
