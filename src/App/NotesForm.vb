Option Compare Text

Imports System.Runtime.InteropServices
Imports Localization


Namespace App
''' <summary>
''' Reads a text file into a list of pages and shows one page at a time in a textbox that can't be
''' edited. TbNotes.Tag holds the current page index, and the two navigation buttons move through
''' the pages.
''' </summary>
Public Class NotesForm

#Region "Déclarations"

	'Messages Windows
	Const EM_SETTABSTOPS As Integer = 203

	<DllImport("user32.dll", CharSet:=CharSet.Auto, EntryPoint:="SendMessage")> _
	Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByRef lParam As IntPtr) As IntPtr
	End Function

	''' <summary>
	''' Called after a page is shown and after each click on the textbox, so no caret appears.
	''' </summary>
	<DllImport("user32.dll", EntryPoint:="HideCaret")> _
	Private Shared Function HideCaret(ByVal hWnd As IntPtr) As Integer
	End Function

	'Collection des notes 
	Private ReadOnly notes As New List(Of String)

	'Séparateur de pages
	Private pageSeparator As String = Chr(149)

#End Region

#Region "Méthodes privées"

    'Constructeur
    Public Sub New()
        SuspendLayout()
        InitializeComponent()
        BtnUp.Text = Chr(233)
        BtnDown.Text = Chr(234)
		Icon = Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
		ResumeLayout()

    End Sub

    'Load Form
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Text = If(Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짷(), StringTable.쨢쨀())

        Styles.Instance.Apply(Me, True, StringTable.쨢쨭())

        'Créer le Doc

        notes.Clear()
        Dim NoteTxt As String = String.Empty

        ' The file sits beside the executable and is named from the app name. If it is missing,
        ' the StreamReader constructor throws and the form never fills.
        Using sr As New System.IO.StreamReader(System.IO.Path.Combine(Globals.ExecutableDirectory, Globals.AppName & StringTable.쨢짋()))
            Dim sLigne As String
            Dim iEntetes As Integer = 0
            Do
                sLigne = sr.ReadLine

                ' At end of file, the text gathered since the last split becomes the last page.
                ' This happens even when that text is empty.
                If IsNothing(sLigne) Then
                    'fin - ajout note (page)
                    notes.Add(NoteTxt)
                    Exit Do
                End If

                sLigne = sLigne.Replace(StringTable.쨢집(), StringTable.쨢쨹() & pageSeparator) & StringTable.쨳()

                ' Lines that start with ten copies of the marker count as headers. On the third
                ' header the text so far becomes a page, and the count restarts at 1. For headers
                ' A, B, C, D and E, the first page ends just before C. C then starts the next
                ' page, which runs until E.
                If sLigne.StartsWith(StrDup(10, StringTable.쨢짗())) Then
                    'Nouvelle page 
                    iEntetes += 1

                    If iEntetes = 3 Then
                        'ajout note (page)
                        notes.Add(NoteTxt)
                        NoteTxt = String.Empty
                        iEntetes = 1
                    End If

                End If

                NoteTxt &= sLigne

            Loop
        End Using

        'initialise le textbox
        With TbNotes

            .Clear()
            .Font = New Font(StringTable.쨢쩂(), 13, FontStyle.Regular)
            ' Sets one tab stop (wParam 1), with the value passed by reference.
            Dim lTabs As New IntPtr(12)   'Celoche pour 14 pt.
            SendMessage(.Handle, EM_SETTABSTOPS, 1, lTabs)

            'Charge la Note courante
            .Text = NoteTxt
            ' Page 0 is shown first. ShowPage replaces the text set just above.
            .Tag = 0  'page précédente
            ShowPage()

            Globals.IncrementRegistryValue(StringTable.쨢쨰())

        End With

    End Sub

    'Resize
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        With TbNotes
            .Width = Me.ClientSize.Width - 10
            .Height = Me.ClientSize.Height - 37 - 5
        End With

    End Sub

#End Region

#Region "Textbox"

    'Ne pas sélectionner (même afficher) le textbox
    Private Sub TbNotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TbNotes.KeyDown
        ' Every key is suppressed, so the text can't be changed.
        e.SuppressKeyPress = True
    End Sub

    Private Sub TbNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TbNotes.Click
        HideCaret(TbNotes.Handle)
    End Sub

#End Region

#Region "Boutons"

	'事件
	Private Sub BtnNav_Click(sender As Object, e As EventArgs) Handles BtnDown.Click, BtnUp.Click

		'Suivante ou Précédente ?
		TbNotes.Tag = CInt(TbNotes.Tag) + CInt(DirectCast(sender, Button).Tag)
		' Each button's Tag is added to the page index. ShowPage hides a button at either end,
		' which keeps the index between 0 and notes.Count - 1.
		ShowPage()

	End Sub

	Private Sub ShowPage()

		'Affiche le texte + stocke la tag !!!
		With TbNotes
			.Text = notes.Item(CInt(TbNotes.Tag))
			.SelectionStart = 0
			.SelectionLength = 0
			HideCaret(TbNotes.Handle)
		End With

		BtnUp.Visible = CInt(TbNotes.Tag) > 0
		' With a single page, both buttons are hidden.
		BtnDown.Visible = CInt(TbNotes.Tag) < (notes.Count - 1)

	End Sub

#End Region

End Class
End Namespace
