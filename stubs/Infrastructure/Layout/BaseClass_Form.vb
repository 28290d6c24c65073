' Replaces the maker's TALMEBEX.Infrastructure.Layout.BaseClass_Form: the base of a view form (title, focus sink, last-modified labels).
Namespace TALMEBEX.Infrastructure.Layout

    Public Class BaseClass_Form
        Inherits Form

        ''' <summary>A tiny, out-of-sight text box that takes the focus away from edited fields.</summary>
        Protected txtFocus As TextBox
        Protected lblmodifiedDate As Label
        Protected lblModifiedUser As Label
        Private ReadOnly lblHeader As Label

        Public Sub New()
            SuspendLayout()
            lblHeader = New Label With {.Name = "lblHeader", .AutoSize = True, .Location = New Point(5, 3), .UseMnemonic = False}
            lblHeader.Font = New Font(lblHeader.Font, FontStyle.Bold)
            txtFocus = New TextBox With {.Name = "txtFocus", .BorderStyle = BorderStyle.None, .TabStop = False, _
                                         .Location = New Point(-20, -20), .Size = New Size(1, 1)}
            Dim bottom As Integer = ClientSize.Height - 20
            lblmodifiedDate = New Label With {.Name = "lblmodifiedDate", .Location = New Point(5, bottom), .Size = New Size(97, 17), _
                                              .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
            lblModifiedUser = New Label With {.Name = "lblModifiedUser", .Location = New Point(105, bottom), .Size = New Size(300, 17), _
                                              .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
            Controls.AddRange(New System.Windows.Forms.Control() {lblHeader, txtFocus, lblmodifiedDate, lblModifiedUser})
            ResumeLayout(False)
        End Sub

        ''' <summary>The last-modified labels go below the view's lowest control, so that they cover none.</summary>
        Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
            MyBase.OnLoad(e)
            Dim bottom As Integer = Controls.Cast(Of System.Windows.Forms.Control)().Where(Function(c) c IsNot lblmodifiedDate AndAlso c IsNot lblModifiedUser).Max(Function(c) c.Bottom)
            For Each label As Label In {lblmodifiedDate, lblModifiedUser}
                label.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                label.Top = bottom + 4
            Next
        End Sub

        ''' <summary>The view's title, shown at the top of the form.</summary>
        Public Property HeaderText() As String
            Get
                Return lblHeader.Text
            End Get
            Set(ByVal value As String)
                lblHeader.Text = value
            End Set
        End Property

        ''' <summary>The shell's name of the view, also its security unit name.</summary>
        Public Property ViewName() As String

    End Class

End Namespace
