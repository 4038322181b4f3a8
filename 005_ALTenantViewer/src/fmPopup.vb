''' <summary>
''' Lets the user pick one of two repository paths from the list given to the constructor. The first
''' button stores item 0 in SelectedPath and the second stores item 1, then each closes the form.
''' The second button needs at least two items, or indexing the ArrayList throws. Cancel closes the
''' form without touching SelectedPath, which stays Nothing unless set from outside. The caller
''' reads SelectedPath once the form has closed.
''' </summary>
Public Class fmPopup

    Private gSelectedPath As String
    Private gReposList As ArrayList

#Region " Property Definitions "

    Public Property SelectedPath() As String
        Get
            Return gSelectedPath
        End Get
        Set(ByVal Value As String)
            gSelectedPath = Value
        End Set
    End Property

    Public Property RepositoryList() As ArrayList
        Get
            Return gReposList
        End Get
        Set(ByVal Value As ArrayList)
            gReposList = Value
        End Set
    End Property

#End Region

#Region " Class Constructors "

    Public Sub New(ByVal ReposList As Arraylist)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        RepositoryList = ReposList

    End Sub

#End Region

    Private Sub fmPopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

#Region " Control Click Events "

    Private Sub btnRepos1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepos1.Click

        SelectedPath = RepositoryList(0)

        Me.Close()

    End Sub

    Private Sub btnRepos2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepos2.Click

        SelectedPath = RepositoryList(1)

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

#End Region

End Class
