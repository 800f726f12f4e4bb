Imports System.Collections.Generic

''' <summary>
''' Saved hashes for one collection, keyed by file name, as built by HashData.SaveCollection.
''' </summary>
Public Class CollectionData
    Public Collection As String
    Public HashList As Dictionary(Of String, WS_CC.HashInfo)

    ''' <summary>
    ''' Sets HashList to Nothing after emptying it, so a cleared object needs a new dictionary
    ''' before reuse.
    ''' </summary>
    Public Sub [Clear]()
        Collection = String.Empty

        If Me.HashList IsNot Nothing Then
            Me.HashList.Clear()
            Me.HashList = Nothing
        End If
    End Sub
End Class

''' <summary>
''' Caches the hash lists sent for each collection so a later list can be checked against one
''' already saved.
''' </summary>
Public Class HashData
    Friend CFPersonaMittente As String
    Friend Checkpoints As String
    ''' <summary>
    ''' Keyed by collection name; created lazily by SaveCollection and set back to Nothing by Clear.
    ''' </summary>
    Friend Collections As Dictionary(Of String, CollectionData)

    Friend Sub [Clear]()
        CFPersonaMittente = String.Empty
        Checkpoints = String.Empty

        If Me.Collections IsNot Nothing Then
            For Each collection As String In Me.Collections.Keys
                Me.Collections(collection).Clear()
            Next

            Me.Collections.Clear()
            Me.Collections = Nothing
        End If
    End Sub

    Friend Sub SaveCollection(ByVal collezione As String, ByVal request As WS_CC.IntegritaControlliRequest, ByVal response As WS_CC.IntegritaControlliResponse)

        ' Keeps the checkpoint flags from the first saved response; later responses cannot change
        ' them until Clear runs.
        If [String].IsNullOrEmpty(Checkpoints) Then
            Checkpoints = response.CheckpointFlags
        End If

        If Me.Collections Is Nothing Then
            Me.Collections = New Dictionary(Of String, CollectionData)
        End If

        Dim objCollezione As New CollectionData()
        objCollezione.Collection = collezione
        objCollezione.HashList = New Dictionary(Of String, WS_CC.HashInfo)()

        Dim hash As WS_CC.HashInfo
        For Each hash In request.HashList
            ' Add throws on a repeated FileName, and the Add below throws if this collection was
            ' already saved.
            objCollezione.HashList.Add(hash.FileName, hash)
        Next

        Me.Collections.Add(collezione, objCollezione)
    End Sub

    ''' <summary>
    ''' Returns True, boxed as Object, only if every file in currentHashList is saved for collezione
    ''' with an identical FileHash. Extra saved files are ignored, and an empty array skips the loop
    ''' and returns True.
    ''' </summary>
    Friend Function CompareTo(ByVal collezione As String, ByVal currentHashList As WS_CC.HashInfo()) As Object
        Dim gettedHash As String, currentHash As String, replace As Boolean = True
        For currentIndex As Integer = LBound(currentHashList) To UBound(currentHashList)
            Dim savedCollection As CollectionData = Nothing
            If Me.Collections Is Nothing OrElse Not Me.Collections.TryGetValue(collezione, savedCollection) _
                OrElse Not savedCollection.HashList.ContainsKey(currentHashList(currentIndex).FileName) Then
                replace = False
                Exit For
            End If
            gettedHash = savedCollection.HashList(currentHashList(currentIndex).FileName).FileHash
            currentHash = currentHashList(currentIndex).FileHash
            ' String.Compare is case-sensitive, so hashes differing only in letter case count as a
            ' mismatch.
            If String.Compare(gettedHash, currentHash) <> 0 Then
                replace = False
                Exit For
            End If
        Next

        Return replace
    End Function
End Class
