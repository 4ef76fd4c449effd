' Converts staff competency records in both directions between the client entity cStaffCompetency
' and the service StaffCompetency, as the two overrides of the entity mapper translator base. On
' the way to the service it fills the insert and modify audit fields from the current staff id and
' the UTC clock, as the isNew and isChanged flags direct. On the way back it adds local-time and
' formatted display fields and the modifier's user name, and it records each loaded value in
' OriginalValues. The staff id and the id-to-name map may come from the constructor; otherwise a
' new LoginService supplies them when they are needed.
Option Explicit On 
Option Strict On

Imports TALMEBEX.Staff.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.Services.Base.BusinessObjects
Namespace EntityTranslators
    Public Class StaffCompetencyTranslator
        Inherits EntityMapperTranslator(Of cStaffCompetency, Services.Operations.BusinessObjects.StaffCompetency)

        ''' <summary>
        ''' Staff id used for audit stamps; Guid.Empty means the login service is asked at stamp
        ''' time.
        ''' </summary>
        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)


        Sub New()

        End Sub

        Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))

            _stfpId = stfpId
            _users = users
        End Sub

        Public Overridable Property StfpID() As Guid

            Get

                Return _stfpId

            End Get

            Set(value As Guid)

                _stfpId = value

            End Set

        End Property

        ''' <summary>
        ''' Returns the configured id, or, when it is Guid.Empty, the id from a freshly created
        ''' LoginService. The result is not stored, so with an empty field a new record causes two
        ''' service calls, one for the insert stamp and one for the modify stamp.
        ''' </summary>
        Private Function GetStfpID() As Guid

            Dim Stfp_ID As Guid = Guid.Empty

            If _stfpId.Equals(Nothing) OrElse _stfpId.Equals(Guid.Empty) Then

                Dim service As ILoginService = New LoginService()
                Stfp_ID = service.GetStfpID()

            Else

                Stfp_ID = _stfpId

            End If

            Return Stfp_ID


        End Function

        ''' <summary>
        ''' Loads the map from LoginService only while it is still Nothing, then reuses it for every
        ''' later lookup. An unknown id, or a service that returns Nothing, yields an empty string.
        ''' </summary>
        Private Function GetUserName(ByVal id As Guid) As String

            Dim userName As String = String.Empty

            If _users Is Nothing Then

                Dim service As ILoginService = New LoginService()
                _users = service.GetUserNames()

            End If

            If Not _users Is Nothing Then

                If _users.ContainsKey(id) Then

                    userName = _users.Item(id)

                End If
            End If

            Return userName

        End Function

        ''' <summary>
        ''' A new record gets the resolved staff id and UtcNow for both insert and modify. A changed
        ''' record keeps its insert values but gets fresh modify values. An unchanged record passes
        ''' all four audit fields through as loaded.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService,
                                                        ByVal value As cStaffCompetency) As Services.Operations.BusinessObjects.StaffCompetency

            Dim staffCompetency As New Services.Operations.BusinessObjects.StaffCompetency

            staffCompetency.isNew = value.isNew
            staffCompetency.isChanged = value.isChanged

            staffCompetency.ID = value.ID
            staffCompetency.Stfp_ID = value.Stfp_ID
            staffCompetency.Competency_ID = value.Competency_ID
            staffCompetency.CompetencyLevelCd = value.CompetencyLevelCd
            staffCompetency.DayNr = value.DayNr
            If value.isNew Then
                staffCompetency.InsertStfpID = GetStfpID()
            Else
                staffCompetency.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                staffCompetency.InsertDt = Date.UtcNow
            Else
                staffCompetency.InsertDt = value.InsertDt
            End If
            If value.isChanged Or value.isNew Then
                staffCompetency.ModifyStfpID = GetStfpID()
            Else
                staffCompetency.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                staffCompetency.ModifyDt = Date.UtcNow
            Else
                staffCompetency.ModifyDt = value.ModifyDt
            End If
            ' If the edited value still equals the saved value after conversion to local time, the
            ' saved value goes back exactly as it was loaded. If only one of the two is set, the
            ' edited value is sent, so clearing a saved date sends Nothing. If neither is set,
            ' Nothing is sent.
            If value.CompetencyTrackingDt.HasValue AndAlso
                    value.CompetencyTrackingDtAsSaved.HasValue AndAlso
                    (CType(value.CompetencyTrackingDtAsSaved, DateTimeOffset)).ToLocalTime.Equals(value.CompetencyTrackingDt.Value) Then
                staffCompetency.CompetencyTrackingDt = value.CompetencyTrackingDtAsSaved
            ElseIf value.CompetencyTrackingDt.HasValue OrElse
                value.CompetencyTrackingDtAsSaved.HasValue Then
                staffCompetency.CompetencyTrackingDt = value.CompetencyTrackingDt
            Else
                staffCompetency.CompetencyTrackingDt = value.CompetencyTrackingDtAsSaved
            End If

            Return staffCompetency

        End Function

        ''' <summary>
        ''' OriginalValues is cleared first, so the snapshot holds only this record's values.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService,
                                                            ByVal value As Services.Operations.BusinessObjects.StaffCompetency) As cStaffCompetency

            Dim staffCompetency As New cStaffCompetency

            staffCompetency.OriginalValues.Clear()

            staffCompetency.ID = value.ID
            staffCompetency.OriginalValues.Add("ID", value.ID)
            staffCompetency.Stfp_ID = value.Stfp_ID
            staffCompetency.OriginalValues.Add("Stfp_ID", value.Stfp_ID)
            staffCompetency.Competency_ID = value.Competency_ID
            staffCompetency.OriginalValues.Add("Competency_ID", value.Competency_ID)
            staffCompetency.CompetencyLevelCd = value.CompetencyLevelCd
            staffCompetency.OriginalValues.Add("CompetencyLevelCd", value.CompetencyLevelCd)
            staffCompetency.DayNr = value.DayNr
            staffCompetency.OriginalValues.Add("DayNr", value.DayNr)
            staffCompetency.InsertStfpID = value.InsertStfpID
            staffCompetency.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            staffCompetency.InsertDt = value.InsertDt
            staffCompetency.OriginalValues.Add("InsertDt", value.InsertDt)
            staffCompetency.LocalInsertDt = value.InsertDt.ToLocalTime
            staffCompetency.ModifyStfpID = value.ModifyStfpID
            staffCompetency.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            staffCompetency.ModifiedUserName = GetUserName(value.ModifyStfpID)
            staffCompetency.ModifyDt = value.ModifyDt

            staffCompetency.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate formats the raw value and LocalModifiedDate formats the local one, so
            ' near midnight they can show different days; the '/' in the pattern becomes the
            ' current culture's date separator.
            staffCompetency.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            staffCompetency.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            staffCompetency.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            ' AsSaved keeps the raw service value for the equality test in BusinessToService, and
            ' the edited field holds the local form. The Date part comes from the raw value: for
            ' example, 23:30 at +00:00 viewed in a +02:00 zone is 01:30 on the next local day, but
            ' the Date part still shows the earlier day.
            If value.CompetencyTrackingDt.HasValue Then
                staffCompetency.CompetencyTrackingDt = value.CompetencyTrackingDt.Value.ToLocalTime()
                staffCompetency.CompetencyTrackingDtAsSaved = value.CompetencyTrackingDt
                staffCompetency.CompetencyTrackingDtDate = value.CompetencyTrackingDt.Value.Date
            Else
                staffCompetency.CompetencyTrackingDt = value.CompetencyTrackingDt
                staffCompetency.CompetencyTrackingDtAsSaved = value.CompetencyTrackingDt
                staffCompetency.CompetencyTrackingDtDate = Nothing
            End If

            ' The snapshot takes the local-time value rather than the raw one, so it matches what
            ' the user edits.
            staffCompetency.OriginalValues.Add("CompetencyTrackingDt", staffCompetency.CompetencyTrackingDt)

            Return staffCompetency
        End Function

    End Class
End Namespace
