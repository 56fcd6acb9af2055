' Shows the current year's chart of accounts (table Conti, filtered by AnnoCorrente) in TreeView1
' as a tree under one root node named "0", with each account node's Name and Tag set to its
' Codice, so every later lookup goes through FindTreeNodeKey by that code. EditConto edits one
' account through the reused fModConto dialog and the shared mRSConto recordset, which CaricaConto
' must open first. EliminaConto marks a subtree by walking it with FindNodeNext, drops accounts
' that have postings, and hands the remaining codes to EliminaConti. Every write ends with
' CaricaPiano rebuilding the whole tree and a node being reselected by code. Each method appends
' its name to mStrRoutinePrec on entry and passes any exception to WriteLog instead of rethrowing
' it.
Option Explicit On

Public Class clsTvPiano

    ''' <summary>
    ''' Created once with the class and reused by every EditConto call, which is why EditConto
    ''' resets all its fields before each show.
    ''' </summary>
    Private fModConto As New frmModConto

    ''' <summary>
    ''' Holds the single Conti row being edited: CaricaConto opens it, EditConto reads and writes
    ''' it, closes it on cancel, and reads the saved Codice from it after the commit.
    ''' </summary>
    Private mRSConto As New ADODB.Recordset

    ''' <summary>
    ''' Passed to CaricaConto, EditConto and the dialog's Modalita; in EditConto, Insert adds a new
    ''' row under the selected node, while any other value rewrites the row found by the selected
    ''' code.
    ''' </summary>
    Public Enum EditMode
        Read
        Modify
        Insert
        Delete
    End Enum


   
    ''' <summary>
    ''' Rebuilds the tree from scratch: it clears all nodes, adds the root, then adds one node per
    ''' Conti row of AnnoCorrente. The optional ordinamento is appended unchanged after Codice_Sup
    ''' in ORDER BY, so it must be valid column text; an empty string sorts by Codice_Sup only.
    ''' Sorting by Codice_Sup first groups siblings, and the default Codice orders them within each
    ''' parent.
    ''' </summary>
    Public Sub CaricaPiano(Optional ByVal ordinamento As String = "Codice")

        Dim rsPiano As New ADODB.Recordset
        Dim sql As String
        Dim tn As TreeNode
        Dim Orfani As New List(Of KeyValuePair(Of TreeNode, String))

        Try

            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name
            Cursor.Current = Cursors.WaitCursor
            Me.TreeView1.Nodes.Clear()

            ' The root's Name "0" matches the Codice_Sup of top-level accounts, so
            ' FindTreeNodeKey("0") finds it, and EliminaConto can reselect it after a delete.
            Dim tn1 As TreeNode = Me.TreeView1.Nodes.Add("Piano dei Conti")
            tn1.Tag = "0"
            tn1.Name = "0"

            sql = "SELECT *"
            sql &= " FROM Conti"
            sql &= " WHERE Anno = " & AnnoCorrente

            sql &= " ORDER BY Codice_Sup"
            If ordinamento <> "" Then
                sql &= ", " & ordinamento
            End If

            RiapriRecordset(cn, rsPiano, sql)

            Do While Not (rsPiano.EOF)

                ' Top-level rows go straight under the root without a search.
                If rsPiano("Codice_Sup").Value = "0" Then
                    tn = tn1.Nodes.Add(rsPiano("Codice").Value & " - " & rsPiano("Nome").Value)
                    tn.Tag = rsPiano("Codice").Value
                    tn.Name = CStr(rsPiano("Codice").Value)
                Else
                    ' Parents are looked up by Name anywhere in the tree. A row whose parent node
                    ' was not added earlier in this loop waits under the root, and is moved below
                    ' its parent after the loop.
                    Dim tnCercato As TreeNode = FindTreeNodeKey(CStr(rsPiano("Codice_Sup").Value))

                    If (tnCercato Is Nothing) Then tnCercato = tn1
                    tn = tnCercato.Nodes.Add(rsPiano("Codice").Value & " - " & rsPiano("Nome").Value)
                    tn.Tag = rsPiano("Codice").Value
                    tn.Name = CStr(rsPiano("Codice").Value)
                    If tnCercato Is tn1 Then Orfani.Add(New KeyValuePair(Of TreeNode, String)(tn, CStr(rsPiano("Codice_Sup").Value)))

                End If

                rsPiano.MoveNext()
            Loop
            rsPiano.Close()

            ' A waiting row whose parent is not in the year gets no node.
            For Each o As KeyValuePair(Of TreeNode, String) In Orfani
                ' Remove comes first because a TreeNode still attached to a collection cannot be
                ' added to another one; the node takes its whole subtree along, so children
                ' already placed under a waiting node move with it.
                o.Key.Remove()
                ' Searches the whole tree, so the parent is found whether it was placed in the
                ' loop or is itself a waiting node under the root.
                Dim tnSup As TreeNode = FindTreeNodeKey(o.Value)
                If tnSup IsNot Nothing Then tnSup.Nodes.Add(o.Key)
            Next

            Cursor.Current = Cursors.Default

            ' Only the root is expanded; deeper levels start collapsed.
            tn1.Expand()

        Catch ex As Exception
            ' On an exception the tree keeps the nodes added up to that point.
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first node anywhere in the tree whose Name equals k, that is the account with
    ''' Codice k, or the root for "0". It returns Nothing when no node matches or the search throws.
    ''' Nodes.Find with searchAllChildren True matches on Name, not on the displayed text.
    ''' </summary>
    Private Function FindTreeNodeKey(ByVal k As String) As Windows.Forms.TreeNode

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name
            Dim Result As TreeNode() = Nothing
            Dim tn As TreeNode = Nothing

            Result = Me.TreeView1.Nodes.Find(k, True)
            If Result.GetLength(0) = 0 Then
                tn = Nothing
            Else
                tn = Result(0)
            End If
            Return tn

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Selects the first node, in top-down depth-first order, whose text contains pText ignoring
    ''' case; nothing changes when there is no match.
    ''' </summary>
    Public Sub CercaTesto(ByVal pText As String)
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name
            Dim Result As TreeNode = Nothing

            Result = Me.FindTreeNodeText(pText)
            If Result IsNot Nothing Then
                ' EnsureVisible expands the collapsed ancestors and scrolls so the selection can
                ' be seen.
                Result.EnsureVisible()
                Me.TreeView1.SelectedNode = Result
            End If
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the account dialog for the selected node and saves the result in one transaction. With
    ''' Insert the selected node becomes the parent of the new account, and the root gives
    ''' Codice_Sup "0"; with Modify the selected account itself is edited. The order matters:
    ''' guards, CaricaConto, dialog, then the children UPDATE before the row's own Codice is
    ''' overwritten, UpdateBatch, commit, reload.
    ''' </summary>
    Public Sub EditConto(ByVal pEditMode As EditMode)
        Dim sql As String
        Dim esito As DialogResult
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ' The root (level 0) can only receive new accounts; any other mode on it is refused.
            If TreeView1.SelectedNode.Level = 0 And pEditMode <> EditMode.Insert Then
                myMsg(TypeMsg.Errore, "Elemento non modificabile", "Avviso della procedura")
                Exit Sub
            End If

            ' Counts posting rows (Dettaglio) of AnnoCorrente joined to the selected code; any
            ' count other than 0 blocks the insert.
            If pEditMode = EditMode.Insert And ContaRecord("Dettaglio D INNER JOIN Conti C ON D.Conto_ID = C.Conto_ID", "Codice = " & inQuotes(Me.TreeView1.SelectedNode.Name) & " AND Anno = " & AnnoCorrente) <> 0 Then
                myMsg(TypeMsg.Errore, "Non è possibile inserire dei sottoconti su un conto con registrazioni", "Inserisci conto")
                Exit Sub
            End If

            ' Opens mRSConto on the selected code; for Insert an empty result is accepted because
            ' the new row is added later with AddNew.
            If Not CaricaConto(pEditMode, Me.TreeView1.SelectedNode.Name) Then
                Exit Sub
            End If

            With fModConto

                If pEditMode = EditMode.Insert Then
                    .Text = "Inserisce un nuovo Conto"
                Else
                    .Text = "Modifica il Conto selezionato"
                End If

                ' Defaults are written on every call because fModConto is reused and would
                ' otherwise show the previous account's values.
                .txtCodice.Text = ""
                .txtNome.Text = ""
                .txtBilancioID.Text = "0"
                .cmbSegno.Text = "+"
                .cmbNatura.Text = "Patrimoniale"
                .cmbTipo.Text = "Attività"
                .cmbLivelli.Text = CStr(gNumLivelliDefault)

            End With

            If pEditMode = EditMode.Modify Then

                With fModConto
                    .txtCodice.Text = CStr(mRSConto("Codice").Value)
                    .txtNome.Text = mRSConto("Nome").Value
                    ' The parent travels through the dialog as mIDSup: the Conto_ID of a row in
                    ' AnnoCorrente whose Codice_Sup equals this account's Codice_Sup. On save,
                    ' Codice_Sup is read back from the row with that ID, so an unchanged mIDSup
                    ' gives back the same Codice_Sup.
                    .mIDSup = CInt(GetField("Conti", "Conto_ID", "Codice_Sup = " & inQuotes(mRSConto("Codice_Sup").Value) & " AND Anno = " & AnnoCorrente, ""))
                    .txtNRiga.Text = CStr(mRSConto("Codice_Riga").Value)
                    .cmbSegno.Text = CStr(mRSConto("Segno").Value)

                    ' Natura is stored as its first letter; any value other than "P" is shown as
                    ' Economica.
                    If mRSConto("Natura").Value = "P" Then
                        .cmbNatura.Text = "Patrimoniale"
                    Else
                        .cmbNatura.Text = "Economica"
                    End If

                    Select Case mRSConto("Tipo").Value
                        Case "A"
                            .cmbTipo.Text = "Attività"
                        Case "P"
                            .cmbTipo.Text = "Passività"
                        Case "C"
                            .cmbTipo.Text = "Costi"
                        Case "R"
                            .cmbTipo.Text = "Ricavi"
                    End Select

                    ' NumLivelliVis -1 maps to list entry 0 (all levels) and 0 to entry 1 (only
                    ' the upper account); other values are shown as their number. The save step
                    ' applies the reverse mapping.
                    Select Case mRSConto("NumLivelliVis").Value
                        Case -1
                            .cmbLivelli.SelectedIndex = 0
                        Case 0
                            .cmbLivelli.SelectedIndex = 1
                        Case Else
                            .cmbLivelli.Text = CStr(mRSConto("NumLivelliVis").Value)
                    End Select


                End With
            End If

            ' Focus goes to the code box when the dialog opens.
            fModConto.txtCodice.Select()
            fModConto.MaximizeBox = False
            fModConto.MinimizeBox = False
            fModConto.StartPosition = FormStartPosition.CenterParent

            fModConto.Modalita = pEditMode
            esito = fModConto.ShowDialog()

            ' Cancel closes mRSConto before any transaction has started, so the database is left
            ' untouched.
            If esito = Windows.Forms.DialogResult.Cancel Then
                mRSConto.Close()
                Exit Sub
            End If

            ' The children UPDATE and the row's UpdateBatch share this transaction, so a failure
            ' in either rolls both back in the Catch.
            cn.BeginTrans()

            With fModConto

                If pEditMode = EditMode.Insert Then
                    ' For Insert, AddNew appends a row to the recordset opened on the parent's
                    ' code; the field assignments below fill it.
                    mRSConto.AddNew()
                Else
                    'Se sono in modifica, devo aggiornare anche eventuali sotto-conti
                    sql = "UPDATE Conti SET Codice_Sup = " & inQuotes(.txtCodice.Text)
                    ' Children are re-pointed first, while mRSConto still holds the old Codice
                    ' used in this WHERE; once that field is overwritten, the old code can no
                    ' longer be matched. Example: renaming 10 to 11 moves the AnnoCorrente rows
                    ' with Codice_Sup 10 to Codice_Sup 11.
                    sql &= " WHERE Codice_Sup = " & inQuotes(CStr(mRSConto("Codice").Value))
                    sql &= " AND Anno = " & AnnoCorrente
                    cn.Execute(sql)
                End If

                mRSConto("Codice").Value = .txtCodice.Text
                mRSConto("Nome").Value = .txtNome.Text
                If pEditMode = EditMode.Insert Then
                    mRSConto("Codice_Sup").Value = Me.TreeView1.SelectedNode.Name
                Else
                    mRSConto("Codice_Sup").Value = GetField("Conti", "Codice_Sup", "Conto_ID = " & .mIDSup & " AND Anno = " & AnnoCorrente, "")
                End If
                ' An empty row number is stored as 0; otherwise the text goes through CDbl, which
                ' throws on non-numeric text and sends control to the rollback.
                mRSConto("Codice_Riga").Value = CDbl(IIf(Not String.IsNullOrEmpty(.txtNRiga.Text), .txtNRiga.Text, 0))
                mRSConto("Segno").Value = .cmbSegno.Text
                ' Only the first letter is stored: Patrimoniale gives P and Economica gives E;
                ' Tipo works the same way, so Attività gives A.
                mRSConto("Natura").Value = Mid(.cmbNatura.Text, 1, 1)
                mRSConto("Anno").Value = AnnoCorrente
                mRSConto("Tipo").Value = Mid(.cmbTipo.Text, 1, 1)
                ' Reverse of the load mapping: list entry 0 stores -1, entry 1 stores 0, and any
                ' other entry stores the selected number text.
                Select Case .cmbLivelli.SelectedIndex
                    Case 0 'tutti i livelli
                        mRSConto("NumLivelliVis").Value = -1
                    Case 1 'solo il conto superiore
                        mRSConto("NumLivelliVis").Value = 0
                    Case Else
                        mRSConto("NumLivelliVis").Value = .cmbLivelli.Text
                End Select

                mRSConto.UpdateBatch()

            End With

            cn.CommitTrans()

           

            ' Reloads with the default Codice ordering, then reselects the saved account by its
            ' possibly new code, still readable from the open mRSConto.
            CaricaPiano()

            Dim tn As TreeNode = FindTreeNodeKey(CStr(mRSConto("Codice").Value))
            If Not (tn Is Nothing) Then
                Me.TreeView1.SelectedNode = tn
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            cn.RollbackTrans()
        End Try


    End Sub

    ''' <summary>
    ''' Opens mRSConto on the Conti row of AnnoCorrente with Codice pCodice and returns True when
    ''' editing can go on. It returns False after a message when the recordset cannot be opened, or
    ''' when a non-Insert mode finds no row. After an exception it returns False, the function's
    ''' default value.
    ''' </summary>
    Public Function CaricaConto(ByVal pModo As EditMode, ByVal pCodice As String) As Boolean
        Dim sql As String

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            sql = "SELECT * FROM Conti WHERE Codice = " & inQuotes(pCodice) & " AND Anno = " & AnnoCorrente
            If Not RiapriRecordset(cn, mRSConto, sql) Then
                myMsg(TypeMsg.Errore, "Non è stato possibile aprire il collegamento ai dati." & vbCrLf & "Riprovare o contattare la Contoso Software", "Inserisci/modifica conto")
                Return False
            End If
            If mRSConto.EOF Then
                If Not pModo = EditMode.Insert Then
                    myMsg(TypeMsg.Errore, "ATTENZIONE: il Conto che si vuole modificare non è stato trovato!", "Modifica Conto")
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Searches from each top-level node in turn and returns the first node whose text contains
    ''' pVal ignoring case, or Nothing.
    ''' </summary>
    Private Function FindTreeNodeText(ByVal pVal As String) As Windows.Forms.TreeNode
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            Dim Node As TreeNode
            Dim rTemp As TreeNode

            For Each Node In Me.TreeView1.Nodes
                rTemp = Me.FindTreeNodeText2(Node, pVal)
                If rTemp IsNot Nothing Then
                    Return rTemp
                End If
            Next
            Return Nothing

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Checks pNode first, then recurses into its children in order, so the result is the first
    ''' pre-order match within pNode's subtree. InStr returns 1 when pVal is empty, so an empty pVal
    ''' matches pNode itself; FindNodeNext relies on this to step exactly one node.
    ''' </summary>
    Private Function FindTreeNodeText2(ByVal pNode As TreeNode, ByVal pVal As String) As TreeNode

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            Dim Node As TreeNode
            Dim rTemp As TreeNode

            If InStr(pNode.Text.ToLower, pVal.ToLower) > 0 Then
                Return pNode
            End If

            For Each Node In pNode.Nodes
                rTemp = Me.FindTreeNodeText2(Node, pVal)
                If rTemp IsNot Nothing Then
                    Return rTemp
                End If
            Next
            Return Nothing

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Returns the first node after pNodeStart in pre-order (top-down, depth-first) whose text
    ''' contains pText, or Nothing at the end of the tree. Each step moves to the first child, or
    ''' else the next sibling, or else the next sibling of the nearest ancestor that has one;
    ''' FindTreeNodeText2 then searches that node and its subtree. With pText empty it returns the
    ''' very next node, which is how EliminaConto walks a subtree.
    ''' </summary>
    Public Function FindNodeNext(ByVal pNodeStart As TreeNode, ByVal pText As String) As TreeNode
        Dim nodeStart As TreeNode
        Dim rTemp As TreeNode
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            nodeStart = pNodeStart

            ' Climbs until an ancestor has a next sibling: past the root, the walk ends with
            ' Nothing.
            Do While (True)
                If nodeStart.FirstNode Is Nothing Then
                    If nodeStart.NextNode Is Nothing Then
                        If nodeStart.Parent Is Nothing Then
                            'nessun successivo
                            Exit Do
                        Else
                            If nodeStart.Parent.NextNode Is Nothing Then
                                If nodeStart.Parent.Parent Is Nothing Then
                                    Exit Do
                                Else
                                    ' Example: from leaf C in R > A > B > C, where B has no next
                                    ' sibling and A has next sibling A2, the walk jumps to
                                    ' grandparent A and moves on to A2.
                                    nodeStart = nodeStart.Parent.Parent
                                    Do While nodeStart.NextNode Is Nothing And nodeStart.Parent IsNot Nothing
                                        nodeStart = nodeStart.Parent
                                    Loop
                                    If nodeStart.NextNode Is Nothing Then
                                        'nessun successivo
                                        Exit Do
                                    Else
                                        nodeStart = nodeStart.NextNode
                                    End If

                                End If
                            Else
                                nodeStart = nodeStart.Parent.NextNode
                            End If
                        End If
                    Else
                        nodeStart = nodeStart.NextNode
                    End If
                Else
                    ' A node with children always steps into its first child first.
                    nodeStart = nodeStart.FirstNode
                End If
                rTemp = FindTreeNodeText2(nodeStart, pText)
                If rTemp IsNot Nothing Then
                    Return rTemp
                End If
            Loop
            Return Nothing

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing

        End Try

    End Function
    ''' <summary>
    ''' Returns the nearest node before pNodeStart in pre-order whose text contains pText ignoring
    ''' case, or Nothing once the root is passed. The previous node is the deepest last descendant
    ''' of the previous sibling, or the parent when there is no previous sibling. With pText empty
    ''' this is the immediate predecessor, which EliminaConto uses.
    ''' </summary>
    Public Function FindNodePrev(ByVal pNodeStart As TreeNode, ByVal pText As String) As TreeNode

        Dim nodeStart As TreeNode

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            nodeStart = pNodeStart

            Do While (True)
                If nodeStart.PrevNode Is Nothing Then
                    If nodeStart.Parent Is Nothing Then
                        Return Nothing
                    Else
                        nodeStart = nodeStart.Parent
                    End If
                Else
                    If nodeStart.PrevNode.LastNode Is Nothing Then
                        nodeStart = nodeStart.PrevNode
                    Else
                        ' Example: if the previous sibling P has last child Q, and Q has last
                        ' child R, the step lands on R.
                        nodeStart = nodeStart.PrevNode.LastNode
                        Do While (nodeStart.Nodes.Count > 0)
                            nodeStart = nodeStart.LastNode
                        Loop
                    End If
                End If
                If Not nodeStart Is Nothing Then
                    If InStr(nodeStart.Text.ToLower, pText.ToLower) > 0 Then
                        Return nodeStart
                    End If
                End If
            Loop
            Return Nothing

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' A leaf selection counts its own postings and, after confirmation, deletes just that account.
    ''' Otherwise two pre-order walks cover the subtree: the first checks every node and unchecks
    ''' each leaf with postings together with its ancestors, and the second collects the codes and
    ''' paths of the nodes still checked. EliminaConti then deletes them and reselects the node that
    ''' preceded the selection.
    ''' </summary>
    Public Sub EliminaConto()
        'Procedura che elimina un conto
        'Siccome un conto può avere anche molti sottoconti collegati ad esso (ovviamente diretti o indiretti)
        'l'eliminazione del conto stesso ne comporta necessariamente l'eliminazione di tutti i sottoconti collegati
        'NB: l'eliminazione può avvenire SOLO se su nessuno dei conti coinvolti ci sono registrazioni.
        Dim msg As String
        Dim sNTotConti As String
        Dim Chi As String
        Dim nodeFrom As TreeNode
        Dim nodeTo As TreeNode
        Dim nodeOld As TreeNode
        Dim ListaCodici As String
        Dim nNRegChecked As Integer
        Dim IDNodePrev As String
        Dim bFullAutomatico As Boolean = False
        Dim i As Integer


        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            If TreeView1.SelectedNode.Level = 0 Then
                bFullAutomatico = True
            End If

            nodeFrom = TreeView1.SelectedNode
            ' The node just before the selection, or the selection itself, is reselected after the
            ' reload by its Name, a Codice or "0" for the root.
            nodeTo = Me.FindNodePrev(Me.TreeView1.SelectedNode, "")
            If nodeTo Is Nothing Then
                nodeTo = Me.TreeView1.SelectedNode
            End If
            IDNodePrev = nodeTo.Name

            ' Shows the direct subaccounts, then all descendants in brackets: a node with 3
            ' children that have 2 children each shows "3 (9)".
            sNTotConti = CStr(Me.TreeView1.SelectedNode.GetNodeCount(False)) & " (" & CStr(nodeFrom.GetNodeCount(True)) & ")"

            msg = "Eliminazione del conto: " & nodeFrom.Text
            msg &= vbCrLf & "Numero dei sottoconti: " & sNTotConti
            msg &= vbCrLf
            msg &= vbCrLf & "ATTENZIONE: "
            msg &= vbCrLf & "L'eliminazione di un conto comporta l'eliminazione di tutti i sottoconti eventualmente collegati."
            msg &= vbCrLf & vbCrLf & "Si ricorda che un Conto può essere eliminato dal Piano dei Conti solo se non ha alcuna registrazione collegata."
            msg &= vbCrLf & "Il conto selezionato e tutti i sottoconti saranno analizzati per verificare l'assenza di registrazioni contabili collegate ad essi."
            msg &= vbCrLf & vbCrLf & "Prima dell'eliminazione sarà chiesta un'ulteriore conferma. Proseguire con l'analisi? "
            ' Only a Cancel result from myMsg stops the analysis here.
            If myMsg(TypeMsg.YesNo, msg, "Eliminazione conto") = DialogResult.Cancel Then
                Exit Sub
            End If

            nodeTo = nodeFrom
            Chi = ""
            ListaCodici = ""
            msg = ""

            ' A leaf needs no walk: its own posting count decides.
            If nodeTo.Nodes.Count = 0 Then
                nNRegChecked = ContaRegistrazioni(nodeTo)

                If nNRegChecked > 0 Then
                    msg = "ATTENZIONE: Trovate registrazioni collegate al nodo selezionato."

                    msg &= vbCrLf & vbCrLf & "Si ricorda che un Conto può essere eliminato dal Piano dei Conti solo se non ha alcuna registrazione collegata."
                    msg &= vbCrLf & "Impossibile procedere con l'eliminazione."
                    myMsg(TypeMsg.Errore, msg, "Eliminazione Conto")

                Else
                    ' Chi collects one line per account, as the quoted text followed by IN and the
                    ' parent's path, for the confirmation dialog.
                    Chi &= """" & nodeTo.Text & """  IN " & nodeTo.Parent.FullPath & vbCrLf

                    If MsgDeleteConti("Il seguente Conto sarà eliminato: ", Chi, "Procedere con l'eliminazione?") <> Windows.Forms.DialogResult.OK Then
                        myMsg(TypeMsg.Info, "Operazione annullata dall'utente.", "")
                        Exit Sub
                    End If
                    ListaCodici = inQuotes(nodeTo.Name)

                    EliminaConti(ListaCodici.Trim, IDNodePrev)

                End If
                Exit Sub
            End If

            ' Checked marks the nodes to delete; the subtree root starts marked and may be
            ' unmarked by the walk.
            nodeFrom.Checked = True
            nodeOld = nodeFrom

            Cursor.Current = Cursors.WaitCursor



            Do While (True)
                ' FindNodeNext with an empty text steps one node in pre-order; leaving the subtree
                ' shows up as a level no deeper than nodeFrom's, which ends the walk.
                nodeOld = FindNodeNext(nodeOld, "")
                If Not nodeOld Is Nothing Then
                    If nodeOld.Name = nodeFrom.Name Or nodeOld.Level <= nodeFrom.Level Then Exit Do
                    nodeOld.Checked = True
                    ' Only leaves are queried for postings; inner accounts are kept or dropped
                    ' through their leaves.
                    If nodeOld.Nodes.Count > 0 Then
                    Else
                        nNRegChecked = ContaRegistrazioni(nodeOld)
                        If nNRegChecked > 0 Then
                            nodeOld.Checked = False
                            Dim np As TreeNode = nodeOld
                            ' Climbs once per level from the leaf's level down to nodeFrom's: a
                            ' leaf at level 3 under nodeFrom at level 1 climbs three times,
                            ' through levels 2, 1 and 0; the climb stops at the root.
                            For i = nodeOld.Level To nodeFrom.Level Step -1
                                If np.Parent Is Nothing Then Exit For
                                np = np.Parent
                                np.Checked = False
                            Next i
                            ' nodeFrom is unchecked explicitly, so any posting in its subtree
                            ' keeps the selected account.
                            nodeFrom.Checked = False
                        Else
                        End If
                    End If
                Else
                    Exit Do
                End If
            Loop

            ' The second walk starts at nodeFrom; the root has no parent, so its line carries no
            ' IN path.
            nodeOld = nodeFrom

            If nodeOld.Checked Then
                ListaCodici &= inQuotes(nodeOld.Name) & ", "
                If nodeOld.Parent Is Nothing Then
                    Chi &= """" & nodeOld.Text & """" & vbCrLf
                Else
                    Chi &= """" & nodeOld.Text & """  IN " & nodeOld.Parent.FullPath & vbCrLf
                End If
            End If

            Do While (True)
                nodeOld = FindNodeNext(nodeOld, "")
                If Not nodeOld Is Nothing Then
                    If nodeOld.Name = nodeFrom.Name Or nodeOld.Level <= nodeFrom.Level Then
                        Exit Do
                    Else
                        If nodeOld.Checked Then
                            ' Codes accumulate as inQuotes(code) followed by ", "; the trailing
                            ' separator is removed by Trim at the call and by TrimEnd in
                            ' EliminaConti.
                            ListaCodici &= inQuotes(nodeOld.Name) & ", "
                            Chi &= """" & nodeOld.Text & """  IN " & nodeOld.Parent.FullPath & vbCrLf
                        End If
                    End If
                Else
                    Exit Do
                End If
            Loop

            Cursor.Current = Cursors.Default

            ' Empty when every account of the subtree, nodeFrom included, was unchecked.
            If ListaCodici.Trim = "" Then
                myMsg(TypeMsg.Errore, "Trovate registrazioni collegate ai Conti: nessun Conto può essere eliminato!", "Eliminazione Conti")
                Exit Sub
            End If

            If MsgDeleteConti("Saranno eliminati i seguenti Conti: ", Chi, "Procedere con l'eliminazione?") <> Windows.Forms.DialogResult.OK Then
                myMsg(TypeMsg.Info, "Operazione annullata dall'utente.", "")
                Exit Sub
            End If

            EliminaConti(ListaCodici.Trim, IDNodePrev)

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the Conti rows of AnnoCorrente whose code is in the list s, skips any code that has
    ''' postings, then reloads the tree and reselects pIDNodePrev. s arrives as codes separated by
    ''' ", " with one trailing comma: "A, B," becomes "A, B" after TrimEnd.
    ''' </summary>
    Private Sub EliminaConti(ByVal s As String, ByVal pIDNodePrev As String)
        'Questa funzione privata ha il compito effettivo di eliminare i conti
        Dim rs As New ADODB.Recordset
        Dim sql As String
        Dim tn As System.Windows.Forms.TreeNode

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            s = s.TrimEnd(","c)

            sql = "SELECT * FROM Conti WHERE Codice IN (" & s
            sql &= ") AND NOT Codice IN ("
            ' The subquery has no Anno filter, so postings from any year keep a code; this check
            ' also covers inner accounts, which the tree walk does not query.
            sql &= "SELECT DISTINCT Codice FROM Conti C INNER JOIN Dettaglio D ON C.Conto_ID = D.Conto_ID"
            sql &= ") AND Anno = " & AnnoCorrente

            If RiapriRecordset(cn, rs, sql) Then
                Do While Not rs.EOF
                    ' Each row is marked deleted and the pass advances; UpdateBatch then sends all
                    ' the deletions together.
                    rs.Delete()
                    rs.MoveNext()
                Loop
                rs.UpdateBatch()
                CaricaPiano()

                ' Reselects the node that preceded the deleted one, by its code; if that node was
                ' deleted too, the lookup returns Nothing and the selection is left as the reload
                ' set it.
                tn = FindTreeNodeKey(pIDNodePrev)
                If tn IsNot Nothing Then
                    tn.EnsureVisible()
                    Me.TreeView1.SelectedNode = tn
                End If
            Else
                myMsg(TypeMsg.Errore, "E' stato rilevato un errore al momento dell'eliminazione del conto." & vbCrLf & "Ritentare più tardi o contattare la Contoso Software", "Elimina conto")
            End If

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Function ContaRegistrazioni(ByVal pNode As TreeNode) As Integer
        Dim sql As String
        Dim nRec As Integer = 0
        Dim myrs As New ADODB.Recordset

        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            ' Returns 0 also when the recordset cannot be opened or an exception is logged.
            ' Postings of any year count, as in EliminaConti's query, which excludes accounts with
            ' postings again: the opening entry carries a code's balance into the next year.
            sql = "SELECT COUNT(*) AS NREG FROM Dettaglio D INNER JOIN Conti C ON D.Conto_ID = C.Conto_ID WHERE Codice = " & inQuotes(pNode.Name)
            If RiapriRecordset(cn, myrs, sql) Then
                ' A COUNT query yields one row; the check only guards the read of its first
                ' column.
                If myrs.RecordCount > 0 Then
                    nRec = CInt(myrs(0).Value)
                End If
                myrs.Close()
            End If
            Return nRec
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Function

    ''' <summary>
    ''' Builds a confirmation dialog in code: a question image at left, then pMsg1, a read-only
    ''' scrolling box with pText, pMsg2 and the OK/Annulla pair, each placed 10 pixels below the
    ''' previous one. It returns the form's DialogResult after ShowDialog; after an exception it
    ''' returns the default DialogResult.None, which callers treat as not confirmed because they
    ''' test for OK.
    ''' </summary>
    Public Function MsgDeleteConti(ByVal pMsg1 As String, ByVal pText As String, ByVal pMsg2 As String, Optional ByVal pTitolo As String = "") As DialogResult

        Dim frmMsg As Form
        Dim lbl1, lbl2 As Label
        Dim txtText As TextBox
        Dim btnOK, btnCancel As System.Windows.Forms.Button
        Dim pct As PictureBox


        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            frmMsg = New Form
            With frmMsg
                If pTitolo = "" Then .Text = "Richiesta conferma per l'operazione in corso" Else .Text = pTitolo
                .Width = 600
                .MinimizeBox = False
                .MaximizeBox = False
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .Icon = gIcon
                .BackColor = colorChiaro

                'SIMBOLO di DOMANDA
                pct = New PictureBox
                With pct
                    .Parent = frmMsg
                    .Left = 0
                    .Top = 10
                    .SizeMode = PictureBoxSizeMode.AutoSize
                    .Image = My.Resources.Immagini.domanda
                End With

                'MESSAGGIO 1
                lbl1 = New Label
                With lbl1
                    .Parent = frmMsg
                    .Top = 10
                    ' Text controls start 10 pixels to the right of the image.
                    .Left = pct.Left + pct.Image.Width + 10
                    .AutoSize = True
                    ' MaximumSize caps the width, so long text wraps inside the form.
                    .MaximumSize = New Size(.Parent.Width - pct.Image.Width - 20, .Parent.Height)
                    .Text = pMsg1

                End With

                'TEXTBOX
                txtText = New TextBox
                With txtText
                    .Parent = frmMsg
                    .Multiline = True
                    .WordWrap = True
                    .ScrollBars = ScrollBars.Vertical
                    ' Placed after lbl1 has sized itself to its text, so a wrapped message pushes
                    ' the box down.
                    .Top = lbl1.Top + 10 + lbl1.Height + 10
                    .Left = pct.Left + pct.Image.Width + 10
                    .Size = New Size(.Parent.Width - .Left - 20, 50)
                    .Text = pText
                    .ReadOnly = True


                End With

                'MESSAGGIO 2
                lbl2 = New Label
                With lbl2
                    .Parent = frmMsg
                    .Top = txtText.Top + txtText.Height + 10
                    .Left = pct.Left + pct.Image.Width + 10
                    .AutoSize = True
                    .MaximumSize = New Size(.Parent.Width - pct.Image.Width - 20, .Parent.Height)
                    .Text = pMsg2

                End With

                'BOTTONE OK
                btnOK = New System.Windows.Forms.Button
                With btnOK
                    .Parent = frmMsg
                    .Text = "OK"
                    .Image = My.Resources.Immagini.Ok
                    .TextImageRelation = TextImageRelation.ImageBeforeText
                    .DialogResult = DialogResult.OK
                    ' Centres the OK/Annulla pair.
                    .Left = CInt(frmMsg.Width / 2 - (btnOK.Width * 2 + 10) / 2)
                    .Top = lbl2.Top + lbl2.Height + 10
                    .BackColor = colorScuro
                End With
                frmMsg.AcceptButton = btnOK

                'BOTTONE ANNULLA
                btnCancel = New System.Windows.Forms.Button
                With btnCancel
                    .Parent = frmMsg
                    .Text = "Annulla"
                    .Image = My.Resources.Immagini.Annulla
                    .TextImageRelation = TextImageRelation.ImageBeforeText
                    .DialogResult = DialogResult.Cancel
                    ' With the form 600 wide and buttons at the default width of 75, OK sits at
                    ' 300 - 80 = 220 and Annulla at 220 + 75 + 10 = 305.
                    .Left = btnOK.Width + btnOK.Left + 10
                    .Top = btnOK.Top
                    .BackColor = colorScuro
                End With
                frmMsg.CancelButton = btnCancel

                ' The height is fitted to end 10 pixels below the buttons.
                .ClientSize = New Size(frmMsg.Width, btnOK.Top + btnOK.Height + 10)
                .StartPosition = FormStartPosition.CenterScreen
                .ShowDialog()

            End With
            ' Read before Dispose, which frees the form and the controls built above.
            MsgDeleteConti = frmMsg.DialogResult
            frmMsg.Dispose()

        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Function

    Public Sub ExpandAll()
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            Me.TreeView1.ExpandAll()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    Public Sub CollapseAll()
        Try
            mStrRoutinePrec &= vbCrLf & vbTab & System.Reflection.MethodInfo.GetCurrentMethod.Name

            Me.TreeView1.CollapseAll()
        Catch ex As Exception
            WriteLog(ex.Message, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Passes through to TreeView1's selection; EditConto and EliminaConto act on this node.
    ''' </summary>
    Public Property SelectedNode() As System.Windows.Forms.TreeNode
        Get
            Return Me.TreeView1.SelectedNode
        End Get
        Set(ByVal value As System.Windows.Forms.TreeNode)
            Me.TreeView1.SelectedNode = value
        End Set
    End Property
    ''' <summary>
    ''' Default property: indexing the object directly returns a top-level node, and after
    ''' CaricaPiano index 0 is the Piano dei Conti root.
    ''' </summary>
    Default Public Property Nodes(ByVal index As Integer) As System.Windows.Forms.TreeNode
        Get
            Return Me.TreeView1.Nodes(index)
        End Get
        Set(ByVal value As System.Windows.Forms.TreeNode)
            Me.TreeView1.Nodes(index) = value
        End Set
    End Property

End Class
