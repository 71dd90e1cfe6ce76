Imports System.Globalization
Imports System.Threading
Imports Csla
Imports GALVATEC.Preview.Client
Imports GALVATEC.Preview.Register
Imports Xunit

''' <summary>
''' GALVATEC's business objects through their own factories, on the paths that need no database:
''' validation rules, the Save branches and the data portal's choice of DataPortal_XYZ method.
''' </summary>
Public Class BusinessObjectTests

    Public Sub New()
        ' Fixes the culture, so Date.Today.ToString("d") and the time strings match the expected
        ' values.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    End Sub

    <Fact>
    Public Sub NewRegisterEntryNeedsClientCodeAndTypeBeforeItSaves()
        Dim entry As RegisterEntry = RegisterEntry.NewRegisterEntry()
        Assert.True(entry.IsNew)
        Assert.False(entry.IsValid)
        ' A new entry breaks both rules, in this order, and Save refuses it by throwing
        ' ValidationException.
        Assert.Equal({"ClientCode required", "Type required"}, entry.BrokenRulesCollection.Select(Function(r) r.Description).ToArray())
        Assert.Throws(Of Validation.ValidationException)(Function() entry.Save())

        entry.ClientCode = "C100"
        ' Setting ClientCode clears its rule immediately, leaving only Type broken.
        Assert.Equal({"Type"}, entry.BrokenRulesCollection.Select(Function(r) r.Property).ToArray())
        entry.Type = "Letter"
        Assert.True(entry.IsValid)
        ' An empty Type breaks the rule again, just like a missing one.
        entry.Type = ""
        Assert.False(entry.IsValid)
    End Sub

    <Fact>
    Public Sub TimesheetWorksOutHoursFromStartAndEndTimes()
        Dim ts As Timesheet.Timesheet = Timesheet.Timesheet.NewTimesheet()
        ' "t" means today and is stored as the short date.
        ts.TsDate = "t"
        Assert.Equal(Date.Today.ToString("d"), ts.TsDate)

        ts.TsStartTime = "9:00 AM"
        ts.TsEndTime = "5:30 PM"
        ' From 9:00 AM to 5:30 PM is 8.5 hours.
        Assert.Equal(8.5F, ts.TsHoursWorked)
        Assert.Equal("9:00 AM", ts.TsStartTime)
        Assert.True(ts.IsValid)

        ' Hours that disagree with the times clear the times.
        ts.TsHoursWorked = 3
        Assert.Equal("", ts.TsStartTime)
        Assert.Equal("", ts.TsEndTime)
        Assert.True(ts.IsValid)
    End Sub

    <Fact>
    Public Sub TimesheetRulesRejectBadTimesAndNegativeHours()
        Dim ts As Timesheet.Timesheet = Timesheet.Timesheet.NewTimesheet()
        ' A start after the end clears both times and leaves only the ordering rule broken.
        ts.TsStartTime = "2:00 PM"
        ts.TsEndTime = "1:00 PM"
        Assert.Equal("", ts.TsStartTime)
        Assert.Equal("", ts.TsEndTime)
        Assert.Equal("Start Time must be less than End Time", ts.BrokenRulesCollection.Single().Description)

        ' Text that is not a time breaks the start-time rule.
        ts.TsStartTime = "noon-ish"
        Assert.Contains("Start Time must be a time value", ts.BrokenRulesCollection.Select(Function(r) r.Description))

        ts.TsHoursWorked = -2
        Assert.Contains("Hours Worked must be a non-negative number", ts.BrokenRulesCollection.Select(Function(r) r.Description))
        ts.TsHoursWorked = 2
        ' Hours of 2 clear the non-negative rule that -2 had broken.
        Assert.DoesNotContain("Hours Worked must be a non-negative number", ts.BrokenRulesCollection.Select(Function(r) r.Description))

        ' Times put right make the timesheet valid again.
        ts.TsStartTime = "9:00 AM"
        ts.TsEndTime = "5:30 PM"
        Assert.True(ts.IsValid)
    End Sub

    <Fact>
    Public Sub SaveInsertsNewObjectsUpdatesDirtyOnesAndSkipsCleanOnes()
        Dim client As ClientEntry = ClientEntry.NewClientEntry()
        Assert.True(client.IsNew)
        Assert.True(client.IsDirty)

        ' Save returns the saved object, so the variable is replaced; after the insert the object
        ' is neither new nor dirty.
        client = client.Save()
        Assert.False(client.IsNew)
        Assert.False(client.IsDirty)

        client.CompanyName = "Harbour Traders"
        Assert.True(client.IsDirty)
        ' A dirty object that already exists goes through the update branch and comes back clean.
        client = client.Save()
        Assert.False(client.IsNew)
        Assert.False(client.IsDirty)

        ' Saving a clean object returns the very same instance.
        Assert.Same(client, client.Save())
    End Sub

    <Fact>
    Public Sub DataPortalCallsTheBusinessObjectsOwnDataPortalMethods()
        ' Id 0 makes RegisterEntry's own DataPortal_Fetch return before it reads the database.
        Dim entry As RegisterEntry = RegisterEntry.GetRegisterEntry(0)
        ' A fetched object is marked old and clean even though the fetch returned early.
        Assert.False(entry.IsNew)
        Assert.False(entry.IsDirty)
    End Sub

End Class
