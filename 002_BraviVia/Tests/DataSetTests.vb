Imports System.IO
Imports BraviVia
Imports Xunit

''' <summary>
''' The typed data sets keep their keys and come back whole from their XML.
''' </summary>
Public Class DataSetTests

    <Fact>
    Public Sub DataSetDataRowsRoundTripThroughXml()
        ' Each table is filled, written to XML and read into a fresh DataSetData, so the checks
        ' below see only what survived serialization.
        Dim data As New DataSetData()
        data.Input.AddInputRow("Category", "Doctors")
        data.Output.AddOutputRow("File", "out.csv")
        data.Feature.AddFeatureRow("Export", "CSV")
        data.Feature.AddFeatureRow("Export", "TAB")
        data.Errors.AddErrorsRow("failed", "Grabber", "at Grab()")

        Dim xml As New StringWriter()
        data.WriteXml(xml)
        Dim copy As New DataSetData()
        copy.ReadXml(New StringReader(xml.ToString()))

        ' Keys are found regardless of case; Feature is keyed by its value.
        Assert.Equal("Doctors", copy.Input.FindBykey("CATEGORY").value)
        Assert.Equal("out.csv", copy.Output.FindBykey("File").value)
        Assert.Equal("Export", copy.Feature.FindByvalue("TAB").key)
        ' Two Feature rows share the key "Export" and both survive, because Feature's unique
        ' column is its value, not its key.
        Assert.Equal(2, copy.Feature.Count)
        Assert.Equal("at Grab()", copy.Errors(0).StackTrace)
    End Sub

    <Fact>
    Public Sub DataSetDataRejectsRepeatedKeys()
        Dim data As New DataSetData()
        data.Input.AddInputRow("Category", "Doctors")
        ' The Input key's uniqueness ignores case, so "category" collides with "Category" and the
        ' add throws ConstraintException.
        Assert.Throws(Of ConstraintException)(Sub() data.Input.AddInputRow("category", "Lawyers"))
        data.Feature.AddFeatureRow("Export", "CSV")
        ' The same case-blind uniqueness holds for Feature values: "csv" collides with "CSV" even
        ' though the keys differ.
        Assert.Throws(Of ConstraintException)(Sub() data.Feature.AddFeatureRow("Import", "csv"))
    End Sub

    <Fact>
    Public Sub DataSetEventsNumbersRowsAndRoundTripsThroughXml()
        Dim events As New DataSetEvents()
        Dim started As Date = New Date(2026, 12, 1, 9, 30, 0)
        ' No EventID is passed; the lookups below expect IDs 1 and 2 in insertion order, still
        ' intact after the XML round trip.
        events.Events.AddEventsRow(started, "Grab started")
        events.Events.AddEventsRow(started.AddMinutes(5), "Grab finished")

        Dim xml As New StringWriter()
        events.WriteXml(xml)
        Dim copy As New DataSetEvents()
        copy.ReadXml(New StringReader(xml.ToString()))

        Assert.Equal("Grab finished", copy.Events.FindByEventID(2).EventDescription)
        ' The stored Time must equal the original Date exactly, so the round trip has to keep the
        ' full time of day.
        Assert.Equal(started, copy.Events.FindByEventID(1).Time)
    End Sub

End Class
