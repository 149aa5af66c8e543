' Maps a single active-session record between the client entity and the service object. When
' sending, the change flags are carried along and the audit timestamps are stamped with the
' current UTC time whenever the record is new or changed. When receiving, the entity is filled
' field by field while a snapshot of the received values is recorded in OriginalValues. Local-time
' and text forms of the timestamps are also derived for display.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports Entity = TALMEBEX.Infrastructure.Library.BusinessEntities
Imports service = TALMEBEX.Services.Security.BusinessObjects

Namespace EntityTranslators
    Public Class ActiveSessionTranslator
        Inherits EntityMapperTranslator(Of Entity.cActiveSession, service.ActiveSession)

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal stfpId As System.Guid)
            MyBase.New()
            Me._StfpID = stfpId
        End Sub

#End Region

#Region " Properties "

        Public Overridable Property StfpID() As Guid

#End Region

        ''' <summary>
        ''' Nothing from the translator's own StfpID property is used in this direction. Every value
        ''' comes from the entity.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As Entity.cActiveSession) As service.ActiveSession
            Dim result As New service.ActiveSession
            result.isNew = value.isNew
            result.isChanged = value.isChanged
            result.ID = value.ID
            result.Status = value.Status
            result.StfP_ID = value.StfP_ID
            result.Cln_ID = value.Cln_ID
            ' A new record gets the current UTC time as its insert date. An existing record keeps
            ' the insert date it already had.
            result.InsertDt = If(value.isNew, DateTime.UtcNow, value.InsertDt)
            ' An edited record keeps its original insert date but gets a fresh modify date. A
            ' record that is neither new nor changed keeps both dates.
            result.ModifyDt = If(value.isChanged = True Or value.isNew = True, DateTime.UtcNow, value.ModifyDt)
            result.PreventTimeoutIn = value.PreventTimeoutIn

            Return result
        End Function

        ''' <summary>
        ''' Every property set here is followed by recording the same value under its property name
        ''' in OriginalValues.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As service.ActiveSession) As Entity.cActiveSession
            Dim result As New Entity.cActiveSession

            ' Clearing first keeps the snapshot limited to the values from this service object.
            result.OriginalValues.Clear()

            result.ID = value.ID
            result.OriginalValues.Add("ID", value.ID)

            result.Status = value.Status
            result.OriginalValues.Add("Status", value.Status)

            result.StfP_ID = value.StfP_ID
            result.OriginalValues.Add("StfP_ID", value.StfP_ID)

            result.Cln_ID = value.Cln_ID
            result.OriginalValues.Add("Cln_ID", value.Cln_ID)

            result.InsertDt = value.InsertDt
            result.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime converts from UTC to the machine's local zone when the Kind is Utc or
            ' Unspecified.
            result.LocalInsertDt = value.InsertDt.ToLocalTime

            result.ModifyDt = value.ModifyDt
            result.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate formats the raw UTC value, while LocalModifiedDate formats the
            ' converted one. For example, 23:30 UTC can already fall on the next calendar day
            ' locally, so the two strings may differ.
            result.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            result.LocalModifiedDt = value.ModifyDt.ToLocalTime
            result.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            result.PreventTimeoutIn = value.PreventTimeoutIn
            result.OriginalValues.Add("PreventTimeoutIn", value.PreventTimeoutIn)

            Return result
        End Function

    End Class

End Namespace
