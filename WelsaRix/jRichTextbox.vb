' Makes TextBox1 show mDefaultText as a gray italic placeholder while it is empty, and shows
' PictureBox1's image at the right edge while it holds text; clicking that image empties the box.
' Load puts the placeholder in. Enter removes it, and Leave puts it back when the box is still
' empty. Each of these edits passes through TextBox1_TextChanged, which uses mPreviousText to
' decide whether the outward TextChanged is raised.
Imports System.ComponentModel


''' <summary>
''' User control that shows DefaultText as a gray italic placeholder while empty, with an image on
''' the right that clears the text when clicked.
''' </summary>
Public Class jRichTextbox


    Public Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event TextBoxKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    Private mDefaultText As String
    Private mPreviousText As String
    ''' <summary>
    ''' Stays True until jRichTextbox_Load ends, so TextBox1_TextChanged ignores the placeholder
    ''' being set during loading.
    ''' </summary>
    Private mloading As Boolean = True


    Property DefaultText() As String
        Get
            Return mDefaultText
        End Get
        Set(ByVal value As String)
            mDefaultText = value
        End Set
    End Property

    ''' <summary>
    ''' A box that shows the placeholder reads as "", and assigning "" shows the placeholder; text
    ''' the user types that equals DefaultText also reads as "".
    ''' </summary>
    Property Text() As String
        Get

            If TextBox1.Text = mDefaultText Then
                Return ""


            Else

                Return TextBox1.Text


            End If
        End Get
        Set(ByVal value As String)

            If value = "" Then
                TextBox1.Text = DefaultText


            Else
                TextBox1.Text = value


            End If


        End Set


    End Property

    Property ReadOnlyText() As Boolean
        Get
            Return TextBox1.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            TextBox1.ReadOnly = value

        End Set


    End Property

    Private Sub PictureBox1_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles PictureBox1.Click

        ' This runs the empty branch of TextBox1_TextChanged, which removes the image and raises
        ' TextChanged when real text was cleared.
        TextBox1.Text = ""


    End Sub


    Private Sub jRichTextbox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        TextBox1.ForeColor = Color.Gray
        TextBox1.Text = mDefaultText
        mPreviousText = mDefaultText

        TextBox1.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Italic)


        TextBox1.BorderStyle = BorderStyle.None
        PictureBox1.BorderStyle = BorderStyle.None
        Me.BorderStyle = BorderStyle.Fixed3D

        TextBox1.Dock = DockStyle.None
        TextBox1.Location = New Point(0, 2)

        mloading = False
    End Sub

    Private Sub jRichTextbox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Clearing the placeholder reaches the empty branch of TextBox1_TextChanged with
        ' mPreviousText equal to the placeholder, so no outward TextChanged is raised.
        If TextBox1.Text = mDefaultText Then

            TextBox1.Text = ""
            TextBox1.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)


        End If

        TextBox1.ForeColor = Color.Black

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        ' Enter and Escape are suppressed so TextBox1 does not act on them, but they are still
        ' forwarded below with SuppressKeyPress set.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True

        End If

        If e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True

        End If

        RaiseEvent TextBoxKeyDown(sender, e)


    End Sub

    Private Sub jRichTextbox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

        If TextBox1.Text = "" Then
            TextBox1.ForeColor = Color.Gray
            TextBox1.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Italic)

            ' The placeholder reaches the first branch of TextBox1_TextChanged with mPreviousText
            ' "", so restoring it raises no outward TextChanged.
            TextBox1.Text = mDefaultText
            PictureBox1.Image = Nothing

        End If

    End Sub


    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        Try

            If mloading = True Then Exit Sub

            ' mPreviousText records the last state, so swapping the placeholder in and out does
            ' not by itself raise the outward TextChanged; replacing real text with it does. With
            ' no placeholder set, an empty box takes the empty branch below.
            If TextBox1.Text = mDefaultText AndAlso TextBox1.Text <> "" Then

                If mPreviousText <> "" AndAlso mPreviousText <> mDefaultText Then
                    mPreviousText = mDefaultText
                    ' Example: the user typed "abc", then code assigns Text = "", which puts the
                    ' placeholder in directly; "abc" differs from both "" and the placeholder, so
                    ' the change is reported.
                    RaiseEvent TextChanged(sender, e)

                Else
                    mPreviousText = mDefaultText
                End If

                TextBox1.Location = New Point(0, 2)
            ElseIf TextBox1.Text = "" Then
                PictureBox1.Image = Nothing
                If mPreviousText <> mDefaultText Then
                    mPreviousText = ""
                    RaiseEvent TextChanged(sender, e)

                Else
                    mPreviousText = ""

                End If
                TextBox1.Location = New Point(0, 2)

            ElseIf TextBox1.Text <> "" Then
                Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(jRichTextbox))

                ' The image is reloaded from the control's resources on every non-empty change,
                ' because the empty branch and Leave set it to Nothing.
                PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
                PictureBox1.Height = Me.Height
                PictureBox1.Location = New Point(Me.Width - PictureBox1.Width, 0)
                TextBox1.Dock = DockStyle.None
                TextBox1.Location = New Point(0, 2)

                ' Example: a 200-pixel control with a 20-pixel image gives a 175-pixel text box
                ' and the image at x = 180; Resize applies the same formula.
                TextBox1.Width = Me.Width - PictureBox1.Width - 5
                TextBox1.Height = Me.Height

                TextBox1.BorderStyle = BorderStyle.None
                PictureBox1.BorderStyle = BorderStyle.None
                Me.BorderStyle = BorderStyle.Fixed3D

                TextBox1.Font = New Font("Microsoft Sans Serif", 8.6, FontStyle.Regular)

                mPreviousText = TextBox1.Text

                RaiseEvent TextChanged(sender, e)


            End If
        Catch ex As Exception

            MsgBox(ex.Message)
        End Try

    End Sub


    Private Sub jRichTextbox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        TextBox1.Width = Me.Width - PictureBox1.Width - 5
        PictureBox1.Location = New Point(Me.Width - PictureBox1.Width, 0)


    End Sub


End Class
