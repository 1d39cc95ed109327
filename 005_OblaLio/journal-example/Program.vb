' Does NX's part for the journal SetAutoBlock.vb: makes a work part holding the current CAM object and the
' objects given, runs the journal's Main as NX does, then prints the items it appended and the blank it set.
'   usage: <CAM object's type> [<type>:<subtype> ...]      e.g. 105 70:0 70:1
Imports System.Reflection
Imports NXOpen
Imports NXOpen.UF

Module Program
    Function Main(ByVal args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: <CAM object's type> [<type>:<subtype> ...]")
            Return 2
        End If
        Dim theUfSession = UFSession.GetUFSession()
        Dim workPart = theUfSession.Obj.Create(Tag.Null, 0, 0)
        theUfSession.Assem.WorkPart = workPart
        theUfSession.Cam.CurrentObject = theUfSession.Obj.Create(workPart, CInt(args(0)), 0)
        Console.WriteLine("current CAM object {0}: type {1}", theUfSession.Cam.CurrentObject, args(0))
        For Each arg In args.Skip(1)
            Dim typeAndSubtype = arg.Split(":"c)
            Console.WriteLine("object {0}: type {1}, subtype {2}",
                              theUfSession.Obj.Create(workPart, CInt(typeAndSubtype(0)), CInt(typeAndSubtype(1))),
                              typeAndSubtype(0), typeAndSubtype(1))
        Next

        ' NX loads the journal's library and calls its Main.
        Assembly.Load("App").GetType("SetAutoBlock").GetMethod("Main").Invoke(Nothing, Nothing)

        If theUfSession.Camgeom.Items.Count = 0 Then Console.WriteLine("nothing appended")
        For Each appended In theUfSession.Camgeom.Items
            Console.WriteLine("appended to {0} as {1}: {2}", appended.Key.Group,
                              If(appended.Key.Type = UFConstants.UF_CAMGEOM_PART_GEOM_TYPE, "part geometry",
                                 "geometry type " & appended.Key.Type), String.Join(" ", appended.Value))
        Next
        If theUfSession.Cam.Blanks.Count = 0 Then Console.WriteLine("no blank")
        For Each blank In theUfSession.Cam.Blanks
            Console.WriteLine("blank on {0}: {1} {2}", blank.Key, blank.Value.Type, String.Join(" ", blank.Value.Data))
        Next
        Return 0
    End Function
End Module
