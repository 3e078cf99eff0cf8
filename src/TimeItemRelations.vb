''' <summary>
''' L'objet qui est relié à un autre objet
''' </summary>
Public Class TimeItemRelations
    ''' <summary>
    ''' Créer l'objet TimeItemRelations 
    ''' </summary>
    Friend Sub New()

    End Sub
#Region "Styles par défaut"
    ' Le style de ligne par defaut dessiner par TimeItemRelation
    Private mTimeItemLinkStyle As ExcelPlanModule.TimeItemLinkDrawStyle = ExcelPlanModule.TimeItemLinkDrawStyle.Straight
    ' Le style de lien par defaut dessiner par TimeItemRelation
    Private mTimeItemRelationStyle As ExcelPlanModule.TimeItemLinkStyle = ExcelPlanModule.TimeItemLinkStyle.StopToStart
#End Region
    ''' <summary>
    ''' Liste de liaison entre les éléments définis dans la GANT
    ''' </summary>
    Private mLista As New ArrayList
    ''' <summary>
    ''' Etablier une liaison
    ''' </summary>
    ''' <param name="aStart">Départ </param>
    ''' <param name="aTarget">Arriuvé</param>
    Public Function AddLink(ByVal aStart As TimeItem, ByVal aTarget As TimeItem) As TimeItemRelation
        ' The new link takes the current default draw style and link style. Changing the
        ' defaults later leaves links already made unchanged. No check is made here, so
        ' self-links, duplicates and loops get in unless ValidateLink was called first.
        Dim myLink As New TimeItemRelation(Me, aStart, aTarget)
        myLink.TimeItemLinkDrawStyle = mTimeItemLinkStyle
        myLink.TimeItemLinkStyle = mTimeItemRelationStyle
        mLista.Add(myLink)
        Return myLink
    End Function
    ''' <summary>
    ''' Etablier une liaison
    ''' </summary>
    ''' <param name="aTimeItemColumnLink">Départ </param>
    Public Function AddLink(ByVal aTimeItemColumnLink As TimeItemRelation) As TimeItemRelation
        ' The relation is stored with its own styles; the defaults are not applied. Its owner
        ' is then set to this collection.
        mLista.Add(aTimeItemColumnLink)
        aTimeItemColumnLink.timeItemLinks = Me
        Return aTimeItemColumnLink
    End Function
    ''' <summary>
    ''' Etablier une liaison entre deux Shapes
    ''' </summary>
    ''' <param name="aStart">Départ </param>
    ''' <param name="aTarget">Arriuvé</param>
    Public Function AddLink(ByVal aStart As TimeItem, ByVal aTarget As TimeItem, ByVal linkstyle As ExcelPlanModule.TimeItemLinkStyle) As TimeItemRelation
        ' The link style given here replaces the default link style. The draw style still
        ' comes from the default.
        Dim myLink As New TimeItemRelation(Me, aStart, aTarget)
        myLink.TimeItemLinkDrawStyle = mTimeItemLinkStyle
        myLink.TimeItemLinkStyle = linkstyle
        mLista.Add(myLink)
        Return myLink
    End Function
    ''' <summary>
    ''' Supprimer une liaison
    ''' </summary>
    ''' <param name="aLink">Description de la liaison</param>
    Public Sub DropLink(ByVal aLink As TimeItemRelation)
        ' If the link is not in the list, nothing happens. If it is, only its first entry is
        ' removed.
        mLista.Remove(aLink)
    End Sub
    ''' <summary>
    ''' Supprimer toutes les liaisons
    ''' </summary>
    Public Sub Clear()
        mLista.Clear()
    End Sub

    ''' <summary>
    ''' Retourner les Shapes liés à un Shape dans le sens Shape de départ vers Shape de fin
    ''' </summary>
    ''' <param name="aStart">Shape source de liaison</param>
    Public Function GetLinksFromStart(ByVal aStart As TimeItem) As ArrayList
        Dim lista As New ArrayList
        ' Items are matched by reference, so only the same TimeItem instance counts. A new
        ' list is returned each time, so callers may add to it without touching the stored
        ' links.
        For Each lnk As TimeItemRelation In mLista
            If lnk.Start Is aStart Then lista.Add(lnk)
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Retourner les Shapes liés à un Shape dans le sens Shape de fin vers Shape de départ
    ''' </summary>
    ''' <param name="aTarget">Shape source de liaison</param>
    Public Function GetLinksFromTarget(ByVal aTarget As TimeItem) As ArrayList
        Dim lista As New ArrayList
        For Each lnk As TimeItemRelation In mLista
            If lnk.Target Is aTarget Then lista.Add(lnk)
        Next
        Return lista
    End Function
    ''' <summary>
    ''' Supprimer les liaisons sur base d'un TimeItem de départ
    ''' </summary>
    Public Function DelLinksFromStart(ByVal aStart As TimeItem) As ArrayList
        Dim retval As New ArrayList

        ' The For bound is read once at entry, so after removals the index can pass the end;
        ' the check below then stops the loop. Stepping i back makes the next pass re-read the
        ' same slot, which now holds the following link. Example: [A, B, C] where A and B
        ' match gives i=0, remove A, i=-1; next pass i=0, remove B; then i=0 again finds C.
        For i As Integer = 0 To mLista.Count - 1
            If i >= mLista.Count Then
                Exit For
            ElseIf Me(i).Start Is aStart Then

                retval.Add(mLista(i))
                mLista.Remove(mLista(i))
                i = i - 1

            End If
        Next
        Return retval
    End Function
    ''' <summary>
    ''' Supprimer les liaisons sur base d'un TimeItem cible
    ''' </summary>
    Public Function DelLinksFromTarget(ByVal aTarget As TimeItem) As ArrayList
        Dim retval As New ArrayList

        ' Same removal walk as DelLinksFromStart, matching on Target instead of Start.
        For i As Integer = 0 To mLista.Count - 1
            If i >= mLista.Count Then
                Exit For
            ElseIf Me(i).Target Is aTarget Then
                retval.Add(mLista(i))
                mLista.Remove(mLista(i))
                i = i - 1
            End If
        Next
        Return retval
    End Function

    ''' <summary>
    ''' Retourner le style de lien entre deux TimeItem
    ''' </summary>
    ''' <param name="aStart">TimeItem de début</param>
    ''' <param name="aTarget">TimeItem de fin</param>
    Public Function GetTimeItemLinkStyle(ByVal aStart As TimeItem, ByVal aTarget As TimeItem) As ExcelPlanModule.TimeItemLinkStyle
        ' The first matching link wins.
        For Each lnk As TimeItemRelation In mLista
            If lnk.Start Is aStart And lnk.Target Is aTarget Then
                ' Le lien existe
                Return lnk.TimeItemLinkStyle
            End If
        Next
        ' With no link, StartToStart is returned, so callers cannot tell "no link" from a
        ' StartToStart link.
        Return ExcelPlanModule.TimeItemLinkStyle.StartToStart
    End Function
    ''' <summary>
    ''' Retourner l'objet liaison entre deux Shapes
    ''' </summary>
    ''' <param name="aStart">Shape de départ</param>
    ''' <param name="aTarget">Shape de fin</param>
    Public Function GetTimeItemColumnLink(ByVal aStart As TimeItem, ByVal aTarget As TimeItem) As TimeItemRelation
        ' The first matching link is returned; Nothing means the pair is not linked in that
        ' direction.
        For Each lnk As TimeItemRelation In mLista
            If lnk.Start Is aStart And lnk.Target Is aTarget Then
                ' Le lien existe
                Return lnk
            End If
        Next
        ' Il n'existe pas
        Return Nothing
    End Function
    ''' <summary>
    ''' Retourner la liste des TimeItem liés
    ''' </summary>
    Public Function GetAllTimeItem() As ArrayList
        ' Each item appears once. Within each relation the target is added before the start.
        Dim myColl As New ArrayList
        For Each aRel As TimeItemRelation In mLista
            If myColl.IndexOf(aRel.Target) < 0 Then myColl.Add(aRel.Target)
            If myColl.IndexOf(aRel.Start) < 0 Then myColl.Add(aRel.Start)
        Next

        Return myColl
    End Function
    ''' <summary>
    ''' Teste la validité d'un lien
    ''' </summary>
    ''' <param name="aStart">Départ </param>
    ''' <param name="aTarget">Arriuvé</param>
    ''' <remarks>Contrôle la table des liaions et determine si le la liaison est native à la GANT alors vérifier si cela fait une boucle de liaison</remarks>
    Public Function ValidateLink(ByVal aStart As TimeItem, ByVal aTarget As TimeItem, ByVal aTimeItemStyle As ExcelPlanModule.TimeItemLinkStyle) As String
        ' An empty string means the link is accepted. Any other value is the message to show.
        If aStart Is aTarget Then Return "Impossible de lier un élément à lui-même"
        For Each lnk As TimeItemRelation In mLista
            If lnk.Start Is aStart And lnk.Target Is aTarget Then
                'le lien existe
                If ((lnk.TimeItemLinkStyle = ExcelPlanModule.TimeItemLinkStyle.StartToStart Or lnk.TimeItemLinkStyle = ExcelPlanModule.TimeItemLinkStyle.StopToStop) And Not lnk.TimeItemLinkStyle = aTimeItemStyle And (aTimeItemStyle = ExcelPlanModule.TimeItemLinkStyle.StartToStart Or aTimeItemStyle = ExcelPlanModule.TimeItemLinkStyle.StopToStop)) Then
                    Return ""
                Else
                    Return "Ce lien existe déjà"
                End If
            End If
        Next
        ' Vérifier par les liens dans la liste si cela génère une boucle
        Dim myLnkColl As New ArrayList
        Dim myColl As New ArrayList
        Dim strRetvar As String = ""
        ' The proposed link is added to the returned copy only and never to mLista. This lets
        ' the loop check see it without storing it.
        myLnkColl = GetLinksFromStart(aStart)
        myLnkColl.Add(New TimeItemRelation(Me, aStart, aTarget, aTimeItemStyle))
        For Each lnk As TimeItemRelation In myLnkColl
            ' Each outgoing target is followed forward. Coming back to aStart means the new
            ' link would close a cycle.
            strRetvar = TestNoLoop(aStart, lnk.Target)
            If Not strRetvar = "" Then Return strRetvar
        Next
        Return "" 'Aucune erreur détectée
    End Function
    ''' <summary>
    ''' Contrôler si une liaion ne génere pas une boucle si cela retourne un root tree alors erreur
    ''' </summary>
    ''' <param name="aStart">Le TimeItem desitation </param>
    ''' <param name="aCurrent">Le TimeItem Source de contrôle</param>
    Private Function TestNoLoop(ByRef aStart As TimeItem, ByVal aCurrent As TimeItem) As String
        Dim myLnkColl As New ArrayList
        Dim myColl As New ArrayList
        Dim strRetvar As String = ""
        ' This is a depth-first walk over outgoing links. A branch whose item has no outgoing
        ' links ends with an empty string.
        myLnkColl = GetLinksFromStart(aCurrent)
        If myLnkColl.Count = 0 Then
            Return ""
        Else
            For Each lnk As TimeItemRelation In myLnkColl
                ' Any path that reaches aStart again is a loop, and the first one found stops
                ' the search.
                If aStart Is lnk.Target Then
                    Return "Action impossible, cela crée une boucle de liaison"
                Else
                    strRetvar = TestNoLoop(aStart, lnk.Target)
                    If Not strRetvar = "" Then Return strRetvar
                End If
            Next
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Teste si un objet TimeItem est relié dans la liste des TimeLink
    ''' </summary>
    ''' <param name="DTimeItem">L'objet TimeItem décrit</param>
    ''' <returns>True = Extist, False = Existe pas</returns>
    Public Function IsExist(ByRef DTimeItem As TimeItem) As Boolean
        ' Returns True as soon as the item is found at either end of a link, compared by
        ' reference.
        For Each lnk As TimeItemRelation In mLista
            ' Rechercher si lea start
            If lnk.Start Is DTimeItem Then
                Return True
            End If
            If lnk.Target Is DTimeItem Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Compter le nombre de liens dans la collection
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return mLista.Count
        End Get
    End Property
    ''' <summary>
    ''' Etablier le style par défaut lors de la création du TimeItemLink
    ''' </summary>
    Public Property CreationTimeItemLinkDrawStyle As ExcelPlanModule.TimeItemLinkDrawStyle
        Get
            Return mTimeItemLinkStyle
        End Get
        Set(ByVal value As ExcelPlanModule.TimeItemLinkDrawStyle)
            ' Only links made by later AddLink calls pick up the new value.
            mTimeItemLinkStyle = value
        End Set
    End Property
    ''' <summary>
    ''' Etablier le type de relation par défaut
    ''' </summary>
    Public Property CreationTimeItemLinkStyle As ExcelPlanModule.TimeItemLinkStyle
        Get
            Return mTimeItemRelationStyle
        End Get
        Set(ByVal value As ExcelPlanModule.TimeItemLinkStyle)
            mTimeItemRelationStyle = value
        End Set
    End Property
    ''' <summary>
    ''' The index must be between 0 and Count - 1; ArrayList throws otherwise. The setter
    ''' replaces the entry without setting its owner, unlike AddLink.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As TimeItemRelation
        Get
            Return mLista(Index)
        End Get
        Set(ByVal value As TimeItemRelation)
            mLista(Index) = value
        End Set
    End Property

End Class
