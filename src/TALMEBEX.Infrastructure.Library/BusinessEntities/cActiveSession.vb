' Holds one active-session record and a container that gathers such records for editing and
' saving. Each record reports whether it needs saving from the base-class isNew and isChanged
' flags. The container uses those per-record answers to decide whether anything must be sent.
' Before sending, the container can trim records that carry no pending work. Records the user
' removed are kept in a separate deleted list, so they can still be sent for deletion.
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace BusinessEntities
    <Serializable()> _
    <HasSelfValidation()> _
    Public Class cActiveSession
        Inherits cWICBusinessObject

#Region " Basic item class for cActiveSession "

#Region " Constructors and overrides "

#End Region

#End Region

#Region " Extended item class for cActiveSession "

#End Region

#Region " Primitive Type properties "

        Public Overridable Property ID() As System.Guid

        Public Overridable Property Status() As String

        Public Overridable Property StfP_ID() As System.Guid

        Public Overridable Property Cln_ID() As System.Guid

        Public Overridable Property InsertDt() As DateTime

        Public Overridable Property ModifyDt() As DateTime

        Public Overridable Property PreventTimeoutIn() As Boolean


#End Region

#Region " Complex type (Reference) properties "

#End Region

        ''' <summary>
        ''' True when the record is new or has been edited, meaning it has pending work to persist.
        ''' </summary>
        Public Overridable Function CheckIfSaveNeeded() As Boolean
            Return Me.isNew OrElse Me.isChanged
        End Function

        ''' <summary>
        ''' The exact opposite of CheckIfSaveNeeded. The container uses it to decide which records
        ''' it can drop.
        ''' </summary>
        Public Overridable Function RemoveUnchanged() As Boolean
            Return Not (Me.isNew OrElse Me.isChanged)
        End Function

        ''' <summary>
        ''' Copies only the seven primitive values, reading them from their auto-property backing
        ''' fields. Base-class state such as isNew, isChanged or any original-value snapshot is not
        ''' copied here.
        ''' </summary>
        Public Overridable Function CloneMe() As cActiveSession
            Dim newObj As New cActiveSession

            newObj.ID = Me._ID
            newObj.Status = Me._Status
            newObj.StfP_ID = Me._StfP_ID
            newObj.Cln_ID = Me._Cln_ID
            newObj.InsertDt = Me._InsertDt
            newObj.ModifyDt = Me._ModifyDt
            newObj.PreventTimeoutIn = Me._PreventTimeoutIn
            Return newObj
        End Function
    End Class

    ''' <summary>
    ''' A container to hold all of the variables needed for the UC_ActiveSession
    ''' </summary>
    ''' <remarks></remarks>
    Public Class cActiveSessionDatasetEntity
        Public Overridable Property cServiceMessages() As ClientList(Of String) = New ClientList(Of String)
        Public Overridable Property cActiveSessionList() As ClientList(Of cActiveSession) = New ClientList(Of cActiveSession)
        Public Overridable Property cActiveSessionDeletedList() As ClientList(Of cActiveSession) = New ClientList(Of cActiveSession)

        ''' <summary>
        ''' Stops at the first session that needs saving. A non-empty deleted list also forces a
        ''' save, so an empty active list with one deleted entry returns True.
        ''' </summary>
        Public Overridable Function CheckIfSaveNeeded() As Boolean
            Dim mustSave As Boolean = False
            If Not mustSave Then
                For Each session As cActiveSession In Me._cActiveSessionList
                    mustSave = session.CheckIfSaveNeeded()
                    If mustSave Then Exit For
                Next
            End If
            mustSave = mustSave OrElse Me._cActiveSessionDeletedList.Count > 0
            Return mustSave
        End Function

        ''' <summary>
        ''' Returns True only when both lists end up empty, because any kept item in either list
        ''' clears allNew. For example, with [unchanged, edited], the first item is removed and
        ''' disposed and the second is kept, so the result is False.
        ''' </summary>
        Public Overridable Function RemoveUnchanged() As Boolean
            Dim allNew As Boolean = True
            'First, remove the unchanged items from the list, keeping track of the new items
            Dim i As Integer = 0
            ' The index advances only when an item is kept, because RemoveAt shifts the following
            ' items down into the current slot.
            Do Until i > Me._cActiveSessionList.Count - 1
                If Me._cActiveSessionList(i).RemoveUnchanged Then
                    Dim item As cActiveSession = Me._cActiveSessionList(i)
                    Me._cActiveSessionList.RemoveAt(i)
                    item.Dispose()
                Else
                    i += 1
                    allNew = False
                End If
            Loop

            'Now, check the deleted list
            i = 0
            ' Deleted entries flagged isNew are dropped and disposed. Every other deleted entry is
            ' kept so that its deletion can still be sent.
            Do Until i > Me._cActiveSessionDeletedList.Count - 1
                If Me._cActiveSessionDeletedList(i).isNew Then
                    Dim item As cActiveSession = Me._cActiveSessionDeletedList(i)
                    Me._cActiveSessionDeletedList.RemoveAt(i)
                    item.Dispose()
                Else
                    i += 1
                    allNew = False
                End If
            Loop
            Return allNew
        End Function

    End Class

End Namespace
