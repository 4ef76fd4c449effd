' Translates staff credential records in both directions between cStaffCredential and the service
' StaffCredential, as the two overrides of the entity mapper translator base. Outgoing records
' receive insert and modify audit stamps driven by isNew and isChanged. Incoming records gain
' local-time and formatted display fields, the modifier's name and an OriginalValues snapshot. The
' required received date and the optional expiration date each keep their raw service value in an
' AsSaved field, so an unedited date goes back exactly as it was loaded.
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
    Public Class StaffCredentialTranslator
        Inherits EntityMapperTranslator(Of cStaffCredential, Services.Operations.BusinessObjects.StaffCredential)

        Private _stfpId As Guid
        ''' <summary>
        ''' Map from staff id to user name, kept after the first LoginService fetch.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)


        Sub New()

        End Sub

        ''' <summary>
        ''' Passing the id and the map here avoids LoginService calls; passing Nothing for the map
        ''' still leads to a lazy load on first lookup.
        ''' </summary>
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
        ''' An empty configured id is resolved through a new LoginService on each call with nothing
        ''' kept, so a new record triggers two calls.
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
        ''' Gives an empty string for an id that is not in the map. If the service returns Nothing,
        ''' the next call tries the load again.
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
        ''' New records are stamped with the resolved staff id and UtcNow for both insert and
        ''' modify. Changed records are stamped only for modify. Untouched records carry all four
        ''' audit fields through unchanged.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService,
                                                        ByVal value As cStaffCredential) As Services.Operations.BusinessObjects.StaffCredential

            Dim staffCredential As New Services.Operations.BusinessObjects.StaffCredential

            staffCredential.isNew = value.isNew
            staffCredential.isChanged = value.isChanged

            staffCredential.ID = value.ID
            staffCredential.Stfp_ID = value.Stfp_ID
            staffCredential.CredentialCd = value.CredentialCd
            If value.isNew Then
                staffCredential.InsertStfpID = GetStfpID()
            Else
                staffCredential.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                staffCredential.InsertDt = Date.UtcNow
            Else
                staffCredential.InsertDt = value.InsertDt
            End If
            If value.isChanged Or value.isNew Then
                staffCredential.ModifyStfpID = GetStfpID()
            Else
                staffCredential.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                staffCredential.ModifyDt = Date.UtcNow
            Else
                staffCredential.ModifyDt = value.ModifyDt
            End If
            ' ReceivedDt is not optional, so there are no null checks: if the edit equals the
            ' saved value converted to local time, the saved value is sent; otherwise the edit is
            ' sent.
            If value.ReceivedDtAsSaved.ToLocalTime.Equals(value.ReceivedDt) Then
                staffCredential.ReceivedDt = value.ReceivedDtAsSaved
            Else
                staffCredential.ReceivedDt = value.ReceivedDt
            End If
            ' Three cases apply. If both dates are set and equal after local conversion, the saved
            ' value is sent. If either one is set, the edited value is sent, so clearing a saved
            ' date sends Nothing. If neither is set, Nothing is sent.
            If value.ExpirationDt.HasValue AndAlso
                    value.ExpirationDtAsSaved.HasValue AndAlso
                    (CType(value.ExpirationDtAsSaved, DateTimeOffset)).ToLocalTime.Equals(value.ExpirationDt.Value) Then
                staffCredential.ExpirationDt = value.ExpirationDtAsSaved
            ElseIf value.ExpirationDt.HasValue OrElse
                value.ExpirationDtAsSaved.HasValue Then
                staffCredential.ExpirationDt = value.ExpirationDt
            Else
                staffCredential.ExpirationDt = value.ExpirationDtAsSaved
            End If

            Return staffCredential

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService,
                                                            ByVal value As Services.Operations.BusinessObjects.StaffCredential) As cStaffCredential

            Dim staffCredential As New cStaffCredential

            ' Cleared so the snapshot holds only this record's values.
            staffCredential.OriginalValues.Clear()

            staffCredential.ID = value.ID
            staffCredential.OriginalValues.Add("ID", value.ID)
            staffCredential.Stfp_ID = value.Stfp_ID
            staffCredential.OriginalValues.Add("Stfp_ID", value.Stfp_ID)
            staffCredential.CredentialCd = value.CredentialCd
            staffCredential.OriginalValues.Add("CredentialCd", value.CredentialCd)
            staffCredential.InsertStfpID = value.InsertStfpID
            staffCredential.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            staffCredential.InsertDt = value.InsertDt
            staffCredential.OriginalValues.Add("InsertDt", value.InsertDt)
            staffCredential.LocalInsertDt = value.InsertDt.ToLocalTime
            staffCredential.ModifyStfpID = value.ModifyStfpID
            staffCredential.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            staffCredential.ModifiedUserName = GetUserName(value.ModifyStfpID)
            staffCredential.ModifyDt = value.ModifyDt

            staffCredential.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' The raw and local modified dates are formatted separately and can fall on different
            ' days near midnight; '/' in the pattern becomes the culture's date separator.
            staffCredential.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            staffCredential.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            staffCredential.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            ' The display value and the snapshot use the local form. ReceivedDtDate takes its date
            ' from the raw value, which can differ from the local day near midnight.
            staffCredential.ReceivedDt = value.ReceivedDt.ToLocalTime
            staffCredential.ReceivedDtAsSaved = value.ReceivedDt
            staffCredential.ReceivedDtDate = value.ReceivedDt.Date
            staffCredential.OriginalValues.Add("ReceivedDt", staffCredential.ReceivedDt)

            If value.ExpirationDt.HasValue Then
                staffCredential.ExpirationDt = value.ExpirationDt.Value.ToLocalTime()
                staffCredential.ExpirationDtAsSaved = value.ExpirationDt
                staffCredential.ExpirationDtDate = value.ExpirationDt.Value.Date
            Else
                staffCredential.ExpirationDt = value.ExpirationDt
                staffCredential.ExpirationDtAsSaved = value.ExpirationDt
                staffCredential.ExpirationDtDate = Nothing
            End If

            ' Stores the local expiration, or Nothing, so the snapshot matches the form the user
            ' edits.
            staffCredential.OriginalValues.Add("ExpirationDt", staffCredential.ExpirationDt)


            Return staffCredential
        End Function

    End Class
End Namespace
