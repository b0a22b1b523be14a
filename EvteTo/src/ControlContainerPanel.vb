''' <summary>
''' Holds DraggablePanel children that are identified by their caption. AddNamedControl rejects an
''' empty caption, and also a caption already used by a panel that is present. RemoveNamedControl
''' drops panels whose caption matches. Children that are not DraggablePanels are skipped by both
''' caption checks. GetControlCollection always throws NotSupportedException instead of returning
''' the collection.
''' </summary>
Friend NotInheritable Class ControlContainerPanel

    Private GInterfaceGroups As ArrayList

#Region "Constructor/Destructor"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

    Public Function GetControlCollection() As Control.ControlCollection
        Throw New NotSupportedException(StringTable.egs(-1389014245))
    End Function

    Public Sub ClearControls()
        Me.Controls.Clear()
    End Sub

    Public Sub RemoveNamedControl(ByVal GLabel As String)
        For Each tc As Control In Me.Controls
            If (tc.GetType.IsSubclassOf(GetType(DraggablePanel)) Or GetType(DraggablePanel).IsInstanceOfType(tc)) Then
                If DirectCast(tc, DraggablePanel).GetCaption().Equals(GLabel) Then
                    Controls.Remove(tc)
                End If
            End If
        Next
    End Sub

    Public Sub AddNamedControl(ByVal tc As DraggablePanel)
        If String.IsNullOrEmpty(tc.GetCaption()) Then Throw New Exception("Group must have name")
        For Each ts As Control In Me.Controls
            If (ts.GetType.IsSubclassOf(GetType(DraggablePanel)) Or GetType(DraggablePanel).IsInstanceOfType(ts)) Then
                If DirectCast(ts, DraggablePanel).GetCaption().Equals(tc.GetCaption()) Then Throw New Exception("Duplicate group labels not allowed")
            End If

        Next
        Controls.Add(tc)
    End Sub

End Class
