Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.Staff.EntityTranslators
Imports TALMEBEX.Staff.Interface.BusinessEntities

''' <summary>Every record type both ways through the translator service, as the presenter registers them.</summary>
Public Class TranslatorTests

    ''' <summary>
    ''' Staff is the ID that record translators stamp as the current user. Session is given to the
    ''' dataset translators, and Modifier is the only ID in the names map, as "bjones".
    ''' </summary>
    Private Shared ReadOnly Staff As Guid = Guid.NewGuid()
    Private Shared ReadOnly Session As Guid = Guid.NewGuid()
    Private Shared ReadOnly Modifier As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Saved has a fixed -05:00 offset, so the exact-offset checks fail if a round trip converts it
    ''' to local or UTC time.
    ''' </summary>
    Private Shared ReadOnly Saved As New DateTimeOffset(2026, 3, 10, 23, 30, 0, TimeSpan.FromHours(-5))
    ''' <summary>
    ''' xUnit builds a new class instance per test, so each test gets a new service with freshly
    ''' registered translators.
    ''' </summary>
    Private ReadOnly _service As New EntityTranslatorService()

    Public Sub New()
        Dim names As New Dictionary(Of Guid, String) From {{Modifier, "bjones"}}
        ' Nine translators are registered. The record translators get Staff and the names map; the
        ' two dataset translators get Session.
        For Each translator As IEntityTranslator In New IEntityTranslator() {
                New StaffCompetencyTranslator(Staff, names), New StaffCredentialTranslator(Staff, names), New StaffDatasetTranslator(Session),
                New StaffNonStateTrainingTranslator(Staff, names), New StaffStateTrainingTranslator(Staff, names), New TimeStudyActivityTranslator(Staff, names),
                New TimeStudyStaffDatasetTranslator(Session), New TimeStudyStaffTranslator(Staff, names), New TimeStudyTranslator(Staff, names)}
            _service.RegisterEntityTranslator(translator)
        Next
    End Sub

    ''' <summary>
    ''' Translate calls the generic interface method through reflection because the target type
    ''' comes from theory data at run time. A failure inside the translator therefore arrives
    ''' wrapped in TargetInvocationException.
    ''' </summary>
    Private Function Translate(ByVal target As Type, ByVal source As Object) As Object
        Return GetType(IEntityTranslatorService).GetMethod("Translate").MakeGenericMethod(target).Invoke(_service, {source})
    End Function

    ''' <summary>A stored service row: every date at Saved, modified by Modifier.</summary>
    Private Shared Function StoredRow(ByVal type As Type) As ServiceObject
        ' The type must have a parameterless constructor and derive from ServiceObject, or the
        ' cast fails.
        Dim row As ServiceObject = CType(Activator.CreateInstance(type), ServiceObject)
        row.ID = Guid.NewGuid()
        For Each prop As PropertyInfo In type.GetProperties()
            ' Both plain and nullable DateTimeOffset properties are set, so every date on the row
            ' equals Saved.
            If prop.PropertyType Is GetType(DateTimeOffset) OrElse prop.PropertyType Is GetType(DateTimeOffset?) Then prop.SetValue(row, Saved)
            If prop.Name = "ModifyStfpID" OrElse prop.Name = "InsertStfpID" Then prop.SetValue(row, Modifier)
        Next
        Return row
    End Function

    ''' <summary>
    ''' Seven pairs, each giving the business type first and the service type second.
    ''' </summary>
    Public Shared ReadOnly Rows As New TheoryData(Of Type, Type) From {
        {GetType(cStaffCompetency), GetType(StaffCompetency)}, {GetType(cStaffCredential), GetType(StaffCredential)},
        {GetType(cStaffStateTraining), GetType(StaffStateTraining)}, {GetType(cStaffNonStateTraining), GetType(StaffNonStateTraining)},
        {GetType(cTimeStudyStaff), GetType(TimeStudyStaff)}, {GetType(cTimeStudy), GetType(TimeStudy)}, {GetType(cTimeStudyActivity), GetType(TimeStudyActivity)}}

    <Theory, MemberData(NameOf(Rows))>
    Public Sub AStoredRowComesInUnchangedAndGoesBackExactlyAsSaved(ByVal businessType As Type, ByVal serviceType As Type)
        Dim stored As ServiceObject = StoredRow(serviceType)

        Dim row As WICBusinessObject = CType(Translate(businessType, stored), WICBusinessObject)
        Dim back As ServiceObject = CType(Translate(serviceType, row), ServiceObject)

        ' A freshly translated stored row is neither new nor changed, and it keeps the stored ID
        ' in OriginalValues.
        Assert.False(row.isNew)
        Assert.False(row.isChanged)
        Assert.Equal(stored.ID, row.OriginalValues("ID"))
        If TypeOf row Is AuditableBusinessObject Then
            Assert.Equal("bjones", CType(row, AuditableBusinessObject).ModifiedUserName)
            ' Only the offset is compared. A machine at +01:00 gets +01:00 here while Saved stays
            ' at -05:00, so the display date is converted to local time.
            Assert.Equal(Saved.ToLocalTime().Offset, CType(row, AuditableBusinessObject).LocalModifiedDt.Offset)
        End If
        For Each prop As PropertyInfo In serviceType.GetProperties()
            Dim value As Object = prop.GetValue(back)
            ' EqualsExact compares both the instant and the offset, so the same instant written
            ' back with another offset still fails.
            If TypeOf value Is DateTimeOffset Then Assert.True(Saved.EqualsExact(CType(value, DateTimeOffset)), prop.Name & " " & value.ToString())
            ' An unchanged row keeps its stored stamps, so every property ending in StfpID must
            ' come back as Modifier.
            If prop.Name.EndsWith("StfpID") Then Assert.Equal(Modifier, value)
        Next
    End Sub

    <Theory, MemberData(NameOf(Rows))>
    Public Sub NewRowsGetInsertAndModifyStampsChangedRowsModifyStamps(ByVal businessType As Type, ByVal serviceType As Type)
        Dim row As WICBusinessObject = CType(Translate(businessType, StoredRow(serviceType)), WICBusinessObject)
        ' The same row is translated twice: first flagged as new, then as not new with an original
        ' value altered. The test expects that second form to count as changed.
        row.isNew = True
        Dim inserted As Object = Translate(serviceType, row)
        row.isNew = False
        row.OriginalValues("ID") = Guid.Empty
        Dim changed As Object = Translate(serviceType, row)

        ' Only auditable types carry stamps. Both translations must name Staff as modifier and
        ' have a ModifyDt within the last minute.
        If TypeOf inserted Is AuditableServiceObject Then
            For Each stamped As AuditableServiceObject In {CType(inserted, AuditableServiceObject), CType(changed, AuditableServiceObject)}
                Assert.Equal(Staff, stamped.ModifyStfpID)
                Assert.InRange(stamped.ModifyDt, DateTimeOffset.UtcNow.AddMinutes(-1), DateTimeOffset.UtcNow)
            Next
            ' A new row takes Staff as its inserter, while a changed row keeps the stored Modifier
            ' and the exact stored InsertDt.
            Assert.Equal(Staff, CType(inserted, AuditableServiceObject).InsertStfpID)
            Assert.Equal(Modifier, CType(changed, AuditableServiceObject).InsertStfpID)
            Assert.True(Saved.EqualsExact(CType(changed, AuditableServiceObject).InsertDt))
        End If
        Assert.True(CType(inserted, ServiceObject).isNew)
        Assert.True(CType(changed, ServiceObject).isChanged)
    End Sub

    <Fact>
    Public Sub AnEditedDateGoesBackAsEditedAndAnEmptyOneStaysEmpty()
        Dim stored As StaffCompetency = CType(StoredRow(GetType(StaffCompetency)), StaffCompetency)
        Dim row As cStaffCompetency = _service.Translate(Of cStaffCompetency)(stored)
        Dim edited As New DateTimeOffset(2026, 4, 1, 0, 0, 0, TimeSpan.Zero)
        ' Setting the date alone must mark the row changed and send the edited value back
        ' unchanged.
        row.CompetencyTrackingDt = edited

        Assert.True(row.isChanged)
        Assert.True(edited.EqualsExact(_service.Translate(Of StaffCompetency)(row).CompetencyTrackingDt.Value))

        ' A null tracking date must stay null both ways instead of turning into a default date.
        stored.CompetencyTrackingDt = Nothing
        Assert.Null(_service.Translate(Of StaffCompetency)(_service.Translate(Of cStaffCompetency)(stored)).CompetencyTrackingDt)
    End Sub

    <Fact>
    Public Sub TheDatasetsTranslateEveryListBothWays()
        Dim staffData As New StaffDatasetEntity With {.ServiceMessages = {"saved"}}
        ' Every array property except ServiceMessages is treated as a record list and seeded with
        ' one stored row of its element type, so all lists are covered without naming them.
        For Each list As PropertyInfo In GetType(StaffDatasetEntity).GetProperties().Where(Function(p) p.PropertyType.IsArray AndAlso p.Name <> "ServiceMessages")
            Dim rows As Array = Array.CreateInstance(list.PropertyType.GetElementType(), 1)
            rows.SetValue(StoredRow(list.PropertyType.GetElementType()), 0)
            list.SetValue(staffData, rows)
        Next

        Dim client As cStaffDataSetEntity = _service.Translate(Of cStaffDataSetEntity)(staffData)
        Dim back As StaffDatasetEntity = _service.Translate(Of StaffDatasetEntity)(client)

        Assert.Equal({"saved"}, client.cServiceMessages)
        ' The source entity never sets SessionID, so the value coming back must be the Session the
        ' dataset translator was built with.
        Assert.Equal(Session, back.SessionID)
        For Each list As PropertyInfo In GetType(StaffDatasetEntity).GetProperties().Where(Function(p) p.PropertyType.IsArray AndAlso p.Name <> "ServiceMessages")
            ' Array covariance lets each typed list be read as ServiceObject() to compare its
            ' single row's ID.
            Assert.Equal(CType(list.GetValue(staffData), ServiceObject())(0).ID, CType(list.GetValue(back), ServiceObject())(0).ID)
        Next

        Dim timeStudy As New TimeStudyStaffDatasetEntity With {.ServiceMessages = {"ok"}, .TimeStudyStaffList = {CType(StoredRow(GetType(TimeStudyStaff)), TimeStudyStaff)}}
        Dim timeStudyClient As cTimeStudyStaffDatasetEntity = _service.Translate(Of cTimeStudyStaffDatasetEntity)(timeStudy)
        Dim timeStudyBack As TimeStudyStaffDatasetEntity = _service.Translate(Of TimeStudyStaffDatasetEntity)(timeStudyClient)
        Assert.Equal({"ok"}, timeStudyClient.cServiceMessages)
        Assert.Equal(Session, timeStudyBack.SessionID)
        Assert.Equal(timeStudy.TimeStudyStaffList(0).ID, timeStudyBack.TimeStudyStaffList.Single().ID)
        ' The deleted list is never filled, yet it must come back as an empty array; Assert.Empty
        ' fails on null.
        Assert.Empty(timeStudyBack.TimeStudyStaffDeletedList)
    End Sub

    <Fact>
    Public Sub WithoutStaffIDOrNamesATranslatorAsksTheLoginService()
        ' A translator built without a staff ID or names map must take both from the signed-in
        ' session. The back end is loaded and bjones signed in before any translation.
        TALMEBEX.Services.BackEnd.Load()
        LoginService.SignIn("bjones")
        Dim service As New EntityTranslatorService()
        service.RegisterEntityTranslator(New StaffCompetencyTranslator())
        Dim stored As StaffCompetency = CType(StoredRow(GetType(StaffCompetency)), StaffCompetency)
        stored.ModifyStfpID = New Guid("00000000-0000-0000-0000-0000000000a3")

        Dim row As cStaffCompetency = service.Translate(Of cStaffCompetency)(stored)
        row.isNew = True

        ' The name for this stored modifier ID is expected to come from that lookup, since no
        ' names map was given.
        Assert.Equal("cwhite", row.ModifiedUserName)
        ' The insert stamp is expected to be the ID the test uses for the signed-in bjones.
        Assert.Equal(New Guid("00000000-0000-0000-0000-0000000000a2"), service.Translate(Of StaffCompetency)(row).InsertStfpID)
    End Sub

End Class
