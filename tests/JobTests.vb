' Ein kurzer Test je Aufgabe des Programms (design.md Abschnitt 6), durch Form1 wie beim Programmstart.
Imports APlanTimeTracking

<TestFixture, Apartment(Threading.ApartmentState.STA), NonParallelizable>
Public Class JobTests
    Private F As Form1

    <TearDown>
    Public Sub CloseForm()
        If F Is Nothing OrElse F.IsDisposed Then Exit Sub
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\evvelin\A-Plan12\TimeTracking", "Save", "1")
        F.Close()
        F.Dispose()
    End Sub

    ' Job 1: start for the host's resource: its tasks, bars and booked times in the tree, the per-day list.
    <Test>
    Public Sub Start_ShowsTheResourcesTasks()
        F = StartForm()
        Dim Names = Nodes(F).Select(Function(n) CStr(n(F.ColIDs.Name))).ToList
        Assert.That(Names, Does.Contain("Kundenportal").And.Contain("Anmeldeseite gestalten").And.Contain("Zeiterfassung einführen"))
        Assert.That(Names, Has.None.EqualTo("Umsetzung").And.None.EqualTo("Schulung"))
        Assert.That(Nodes(F).Where(Function(n) n(F.ColIDs.Level) = 99 AndAlso IsDate(n(F.ColIDs.tEnd_act))).Count, [Is].EqualTo(4))
        Assert.That(F.Lst_DurationPerDay.Rows.Count, [Is].EqualTo(5))
        Assert.That(F.Text, Does.StartWith("A-Plan Zeiterfassung"))
    End Sub
End Class
