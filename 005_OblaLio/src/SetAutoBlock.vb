' Assigns CAM part geometry and an automatic blocking blank to the object the CAM wizard currently
' has selected. Main only obtains the sessions and calls SetAutoBlk. SetAutoBlk reads the wizard's
' current object and passes it to SetPartGeom. SetPartGeom scans the work part for a single
' matching body and appends it to that object as part geometry. Only if that succeeds does
' SetAutoBlk set the blank, so the call order matters.
Option Strict Off
Imports NXOpen
Imports NXOpen.UF


Module SetAutoBlock
    Dim theSession As Session
    Dim theUfSession As UFSession
    Sub Main()
        theSession = Session.GetSession()
        theUfSession = UFSession.GetUFSession
        Dim nErrs As Integer
        nErrs = SetAutoBlk(theUfSession)
    End Sub

    'PART
    Public Function SetAutoBlk(ByVal theUfSession As UFSession) As Integer
        Try
            Dim groupInputs(0) As Tag
            groupInputs(0) = Nothing

            Dim partGeomCreated As Boolean
            Dim pIocFormatBoxData(5) As Double
            pIocFormatBoxData(0) = 0.0
            pIocFormatBoxData(1) = 0.0
            pIocFormatBoxData(2) = 0.0
            pIocFormatBoxData(3) = 0.0
            pIocFormatBoxData(4) = 0.0
            pIocFormatBoxData(5) = 0.0
            partGeomCreated = False

            ' Fills groupInputs(0) with the wizard's current object; both the part geometry step
            ' and the blank step act on this same tag.
            theUfSession.Cam.WizardAskCurrentObject(groupInputs(0))
            partGeomCreated = SetPartGeom(theUfSession, groupInputs(0))

            Dim lobjProtoType As Integer
            Dim lobjSubtype As Integer

            theUfSession.Obj.AskTypeAndSubtype(groupInputs(0), lobjProtoType, lobjSubtype)
            ' The blank is set only when SetPartGeom returned True and the object's type is 105;
            ' otherwise the function still returns 0 without changing anything.
            If partGeomCreated And lobjProtoType = 105 Then
                ' The six zero values are passed as the box coordinates of the volume blank.
                theUfSession.Cam.SetAutoBlank(groupInputs(0), UFCam.BlankGeomType.IocVolumeBoxCoordinates,
                                              pIocFormatBoxData)
            End If

            Return 0
        Catch ex As Exception

            ' Any exception becomes 1, so the caller sees 0 for success and 1 for failure.
            Return 1
        End Try
    End Function

    'PART
    Public Function SetPartGeom(ByVal theUfSession As UFSession, ByVal GroupObj As Tag) As Boolean
        Try
            Dim partGeomInputs(1) As Tag
            Dim workPart As Tag
            Dim part As Tag = Nothing
            Dim objType As Integer
            Dim objSubtype As Integer
            Dim counter As Integer = 0
            Dim status As Boolean = False
            Dim jobAppData As New UFCamgeom.AppData
            Dim groupAppData(1) As UFCamgeom.AppData
            Dim pIocFormatBoxData(5) As Double
            pIocFormatBoxData(0) = 0.0
            pIocFormatBoxData(1) = 0.0
            pIocFormatBoxData(2) = 0.0
            pIocFormatBoxData(3) = 0.0
            pIocFormatBoxData(4) = 0.0
            pIocFormatBoxData(5) = 0.0
            status = False

            workPart = theUfSession.Assem.AskWorkPart
            groupAppData(0) = jobAppData
            ' The first call, with a null tag, starts the cycle; each later call passes the
            ' previous tag to get the next one, and a null tag (0) ends the loop.
            theUfSession.Obj.CycleObjsInPart(workPart, 70, part)
            Do
                theUfSession.Obj.AskTypeAndSubtype(part, objType, objSubtype)
                ' Only subtype 0 objects are counted; partGeomInputs(0) is overwritten on each
                ' match, so it holds the last one found.
                If objSubtype = 0 Then
                    partGeomInputs(0) = part
                    counter += 1
                End If
                theUfSession.Obj.CycleObjsInPart(workPart, 70, part)
            Loop While part > 0
            ' Geometry is appended only for exactly one match; zero or several matches return
            ' False, which also skips the blank in SetAutoBlk.
            If counter = 1 Then
                status = True
                ' A count of 1 pairs partGeomInputs(0) with groupAppData(0), a default-constructed
                ' AppData.
                theUfSession.Camgeom.AppendItems(GroupObj, UFConstants.UF_CAMGEOM_PART_GEOM_TYPE, 1, partGeomInputs,
                                                 groupAppData)
            End If
            Return status

        Catch ex As Exception

            Return False
        End Try
    End Function

End Module
