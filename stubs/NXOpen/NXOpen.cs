// Stands in for Siemens NX's NXOpen API (the CAD host program, not rebuilt here): only the members
// that 005_OblaLio/src/SetAutoBlock.vb calls, in the namespaces NXOpen and NXOpen.UF, plus the few
// that let its example and tests set up a work part and read back what the journal did
// (UFObj.Create, UFAssem.WorkPart, UFCam.CurrentObject, UFCam.Blanks, UFCamgeom.Items).
using System;
using System.Collections.Generic;
using System.Linq;

namespace NXOpen
{
    // An object's tag; tag n is the n-th object made in the session, Null is no object.
    public enum Tag { Null }

    public class Session
    {
        static readonly Session theSession = new Session();
        public static Session GetSession() { return theSession; }
    }
}

namespace NXOpen.UF
{
    public class UFSession
    {
        static readonly UFSession theUfSession = new UFSession();
        public static UFSession GetUFSession() { return theUfSession; }

        public UFCam Cam { get; } = new UFCam();
        public UFObj Obj { get; } = new UFObj();
        public UFAssem Assem { get; } = new UFAssem();
        public UFCamgeom Camgeom { get; } = new UFCamgeom();
    }

    public static class UFConstants
    {
        public const int UF_CAMGEOM_PART_GEOM_TYPE = 1;   // the stand-in's own number
    }

    public class UFObj
    {
        // The session's objects in the order made (tag n at n - 1): type, subtype, the part it is in.
        readonly List<(int Type, int Subtype, Tag Part)> objects = new List<(int, int, Tag)>();

        // Makes an object of the type and subtype in the part (Tag.Null for none, e.g. a part itself).
        public Tag Create(Tag part, int type, int subtype)
        {
            objects.Add((type, subtype, part));
            return (Tag)objects.Count;
        }

        public void AskTypeAndSubtype(Tag obj, out int type, out int subtype)
        {
            if (obj <= Tag.Null || (int)obj > objects.Count)
                throw new ArgumentException("no object has the tag " + (int)obj);
            (type, subtype, _) = objects[(int)obj - 1];
        }

        // Gives the part's next object of the type after obj (from the start for Tag.Null), Tag.Null at the end.
        public void CycleObjsInPart(Tag part, int type, ref Tag obj)
        {
            for (int i = (int)obj; i < objects.Count; i++)
                if (objects[i].Part == part && objects[i].Type == type)
                {
                    obj = (Tag)(i + 1);
                    return;
                }
            obj = Tag.Null;
        }
    }

    public class UFAssem
    {
        public Tag WorkPart { get; set; }
        public Tag AskWorkPart() { return WorkPart; }
    }

    public class UFCam
    {
        public enum BlankGeomType { IocVolumeBoxCoordinates }

        public Tag CurrentObject { get; set; }
        // The auto blank set on each object: its kind and numbers.
        public Dictionary<Tag, (BlankGeomType Type, double[] Data)> Blanks { get; } =
            new Dictionary<Tag, (BlankGeomType, double[])>();

        public void WizardAskCurrentObject(out Tag obj) { obj = CurrentObject; }

        public void SetAutoBlank(Tag obj, BlankGeomType type, double[] data)
        {
            Blanks[obj] = (type, (double[])data.Clone());
        }
    }

    public class UFCamgeom
    {
        public struct AppData { }

        // The items appended to each group, by geometry type, in the order appended.
        public Dictionary<(Tag Group, int Type), List<Tag>> Items { get; } = new Dictionary<(Tag, int), List<Tag>>();

        public void AppendItems(Tag group, int type, int count, Tag[] items, AppData[] appData)
        {
            if (!Items.TryGetValue((group, type), out var list))
                Items[(group, type)] = list = new List<Tag>();
            list.AddRange(items.Take(count));
        }
    }
}
