' The journal SetAutoBlock.vb run as NX runs it (its Main, found in its library), each test on a work part of
' its own in the NX stand-in's session.
Imports System.Reflection
Imports NXOpen
Imports NXOpen.UF
Imports Xunit

Public Class SetAutoBlockTests
    ''' <summary>
    ''' The session is shared across tests, and its appended items and blanks accumulate. Each test
    ''' therefore makes its own work part and checks only the keys of its own CAM object.
    ''' </summary>
    Private ReadOnly theUfSession As UFSession = UFSession.GetUFSession()
    Private workPart As Tag

    ' Makes a new work part holding the current CAM object, of the type given, and returns that object.
    Private Function NewWorkPart(ByVal camType As Integer) As Tag
        ' The work part is created with a null parent and made the work part before the CAM object
        ' is created in it.
        workPart = theUfSession.Obj.Create(Tag.Null, 0, 0)
        theUfSession.Assem.WorkPart = workPart
        theUfSession.Cam.CurrentObject = theUfSession.Obj.Create(workPart, camType, 0)
        Return theUfSession.Cam.CurrentObject
    End Function

    Private Function Add(ByVal type As Integer, ByVal subtype As Integer) As Tag
        ' Adds to the work part of the last NewWorkPart call, so that call must come first.
        Return theUfSession.Obj.Create(workPart, type, subtype)
    End Function

    Private Shared Sub RunJournal()
        ' Loads the library by name and calls its shared, parameterless Main, as NX would.
        Assembly.Load("App").GetType("SetAutoBlock").GetMethod("Main").Invoke(Nothing, Nothing)
    End Sub

    <Fact>
    Public Sub OneType70Subtype0UnderType105IsAppendedAndGetsTheBlank()
        Dim cam = NewWorkPart(105)
        ' Neither a different subtype nor a different type is picked up; only the one 70:0 object
        ' is.
        Add(70, 1)
        Dim obj = Add(70, 0)
        Add(12, 0)
        RunJournal()
        ' Items is keyed by a (group, geometry type) tuple; Assert.Single checks that exactly one
        ' object was appended.
        Assert.Equal(obj, Assert.Single(theUfSession.Camgeom.Items((cam, UFConstants.UF_CAMGEOM_PART_GEOM_TYPE))))
        Assert.Equal(UFCam.BlankGeomType.IocVolumeBoxCoordinates, theUfSession.Cam.Blanks(cam).Type)
        ' The blank is a volume box whose six values are all zero.
        Assert.Equal(New Double() {0, 0, 0, 0, 0, 0}, theUfSession.Cam.Blanks(cam).Data)
    End Sub

    <Fact>
    Public Sub UnderAnotherCamTypeTheObjectIsAppendedButNoBlankSet()
        Dim cam = NewWorkPart(100)
        Dim obj = Add(70, 0)
        RunJournal()
        Assert.Equal(obj, Assert.Single(theUfSession.Camgeom.Items((cam, UFConstants.UF_CAMGEOM_PART_GEOM_TYPE))))
        ' Under type 100 the object is appended, but no blank is recorded.
        Assert.False(theUfSession.Cam.Blanks.ContainsKey(cam))
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("70:1 12:0")>
    <InlineData("70:0 70:1 70:0")>
    Public Sub NoneOrTwoType70Subtype0AppendNothingAndSetNoBlank(ByVal objects As String)
        Dim cam = NewWorkPart(105)
        For Each obj In objects.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Add(Integer.Parse(obj.Split(":"c)(0)), Integer.Parse(obj.Split(":"c)(1)))
        Next
        RunJournal()
        ' Only this CAM object's keys are checked, because earlier tests' entries remain in the
        ' session.
        Assert.DoesNotContain(theUfSession.Camgeom.Items.Keys, Function(key) key.Group = cam)
        Assert.False(theUfSession.Cam.Blanks.ContainsKey(cam))
    End Sub
End Class
