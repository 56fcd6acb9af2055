''' <summary>
''' Shows the chart of accounts as a tree through a clsTvPiano wrapper and lets the user pick a leaf
''' account. On load, the wrapper is bound to the tvPiano control and the tree is filled sorted by
''' code. The tree is then searched for the value in CodiceConto, so that property must be set
''' before the form loads. The search box, the forward and back buttons and the sort buttons all
''' work through the same wrapper instance. Choosing a node with no children, by double-click or
''' Enter, raises InviaConto with the node's Name; the form does not close itself on a choice. Each
''' handler appends its own name to mStrRoutinePrec and sends any exception to WriteLog instead of
''' letting it propagate.
''' </summary>
Public Class frmPianoConti
    Private tvPiano1 As New clsTvPiano
    Public Enum EditMode
        Read = 0 'Stato di lettura
        Modify = 1 'Modifica
        Insert = 2 'Inserimento
        Delete = 3 'Cancellazione
    End Enum

    ''' <summary>
    ''' Raised only for leaf nodes, carrying the node's Name; the listener decides what happens
    ''' next.
    ''' </summary>
    Public Event InviaConto(ByVal Codice As String)

    ''' <summary>
    ''' Read once during Load by PosizionaSuConto, so changing it later does not move the tree.
    ''' </summary>
    Private mCodiceConto As String
    Public Property CodiceConto() As String
        Get
            CodiceConto = mCodiceConto
        End Get
        Set(ByVal Value As String)
            mCodiceConto = Value
        End Set
    End Property

    Private Sub frmPianoConti_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            If e.KeyCode = Keys.F1 Then frmMDI.ApriGuida(PagineGuida.ScegliConto)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmPianoConti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Must come before CaricaPiano and PosizionaSuConto, because both act on the tree the
            ' wrapper holds.
            tvPiano1.TreeView1 = tvPiano
            CaricaPiano()
            PosizionaSuConto()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub tvPiano_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvPiano.NodeMouseDoubleClick
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name


            ' Nodes with children are ignored, so group nodes can't be chosen. If no node is
            ' selected, SelectedNode is Nothing; the resulting exception is caught and logged.
            If tvPiano.SelectedNode.Nodes.Count = 0 Then
                RaiseEvent InviaConto(tvPiano.SelectedNode.Name)
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub tvPiano_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles tvPiano.PreviewKeyDown
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Enter follows the same leaf-only rule as a double-click. Escape closes the form
            ' without raising InviaConto.
            Select Case e.KeyCode
                Case Keys.Enter
                    If tvPiano.SelectedNode.Nodes.Count = 0 Then
                        RaiseEvent InviaConto(tvPiano.SelectedNode.Name)
                    End If

                Case Keys.Escape
                    Me.Close()
            End Select

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Sub PosizionaSuConto()
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Reuses the wrapper's text search with the stored code, so positioning depends on how
            ' CercaTesto matches text.
            tvPiano1.CercaTesto(mCodiceConto)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub txtCerca_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCerca.TextChanged
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' The search re-runs on every change to the box, using its whole current text.
            tvPiano1.CercaTesto(txtCerca.Text)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvanti.Click
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Dim TrN As TreeNode

            ' With nothing selected, the search starts from the first root node. An empty tree
            ' makes Nodes(0) throw, which is caught and logged.
            If tvPiano1.SelectedNode Is Nothing Then tvPiano1.SelectedNode = tvPiano1.Nodes(0)

            ' Searches forward from the selected node for the box text. On a match, the node is
            ' scrolled into view and selected; otherwise the selection stays where it was.
            TrN = tvPiano1.FindNodeNext(tvPiano1.SelectedNode, txtCerca.Text)

            If TrN IsNot Nothing Then
                TrN.EnsureVisible()
                tvPiano1.SelectedNode = TrN
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndietro.Click
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            Dim TrN As TreeNode

            If tvPiano1.SelectedNode Is Nothing Then tvPiano1.SelectedNode = tvPiano1.Nodes(0)

            ' Mirror of the forward search, using FindNodePrev from the same starting node.
            TrN = tvPiano1.FindNodePrev(tvPiano1.SelectedNode, txtCerca.Text)

            If TrN IsNot Nothing Then
                TrN.EnsureVisible()
                tvPiano1.SelectedNode = TrN
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub tsbNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNuovo.Click
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' After the insert through the wrapper, the reload is done by frmMDI.CaricaPiano, not
            ' by this form's CaricaPiano.
            tvPiano1.EditConto(clsTvPiano.EditMode.Insert)
            frmMDI.CaricaPiano()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub tsbOrdinaCodice_Click(sender As System.Object, e As System.EventArgs) Handles tsbOrdinaCodice.Click
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            ' Rebuilds the whole tree, so the current selection is not kept.
            CaricaPiano("Codice")

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub tsbOrdinaNome_Click(sender As System.Object, e As System.EventArgs) Handles tsbOrdinaNome.Click
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            CaricaPiano("Nome")

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The default "Codice" gives the Load order. The string goes unchanged to
    ''' clsTvPiano.CaricaPiano, which decides how to sort.
    ''' </summary>
    Sub CaricaPiano(Optional ByVal ordinamento As String = "Codice")
        Try
            mStrRoutinePrec = mStrRoutinePrec & vbCrLf & vbTab & System.Reflection.MethodBase.GetCurrentMethod.Name

            tvPiano1.CaricaPiano(ordinamento)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
