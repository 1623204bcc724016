using Autodesk.AutoCAD.DatabaseServices;

using Autodesk.Civil.DatabaseServices;

namespace Autodesk.Civil.Windows
{
    /// <summary>
    /// utility class to provide intersection support for some alignment & profile context rules.
    /// </summary>
    public class IntersectionUtil
    {
        /// <summary>
        /// check if alignment is a dynamic curbreturn alignment
        /// </summary>
        /// <param name="align"></param>
        /// <returns></returns> 
        public static bool IsDynamicCurbReturnAlignment(Alignment align)
        {
            bool bReturn = false;
            
            // A null alignment gives false. Otherwise the result depends only on the alignment
            // type.
            if (align != null && align.AlignmentType == AlignmentType.CurbReturn)
            {
                bReturn = true;
            }

            return bReturn;
        }

        /// <summary>
        /// check if alignment is a dynamic offset alignment
        /// </summary>
        /// <param name="align"></param>
        /// <returns></returns> 
        public static bool IsDynamicOffsetAlignment(Alignment align)
        {
            bool bReturn = false;
            // The null test comes first so that OffsetAlignmentInfo is never read on a null
            // alignment. All three conditions must hold.
            if (align != null &&
                align.OffsetAlignmentInfo.UpdateMode == AlignmentUpdateModeType.Dynamic &&
                align.AlignmentType == AlignmentType.Offset )
            {
                bReturn = true;
            }

            return bReturn;
        }
        
        /// <summary>
        /// check if profile is a dynamic curbreturn profile
        /// </summary>
        /// <param name="prof"></param>
        /// <returns></returns> 
        public static bool IsDynamicCurbReturnProfile(Profile prof)
        {
            bool bReturn = false;
            
            // The null test short-circuits before UpdateMode and ProfileType are read. Both
            // dynamic mode and curb return type are required.
            if (prof != null &&
                prof.UpdateMode == Autodesk.Civil.DatabaseServices.ProfileUpdateType.Dynamic &&
                prof.ProfileType == Autodesk.Civil.DatabaseServices.ProfileType.CurbReturn )
            {
                bReturn = true;
            }
            
            return bReturn;
        }
        
        /// <summary>
        /// check if profile is a dynamic offset profile
        /// </summary>
        /// <param name="prof"></param>
        /// <returns></returns> 
        public static bool IsDynamicOffsetProfile(Profile prof)
        {
            bool bReturn = false;
            
            // Requires a non-null profile in dynamic update mode whose type is Offset. Any static
            // or other-typed profile gives false.
            if (prof != null &&
                prof.UpdateMode == Autodesk.Civil.DatabaseServices.ProfileUpdateType.Dynamic &&
                prof.ProfileType == Autodesk.Civil.DatabaseServices.ProfileType.Offset )
            {
                bReturn = true;
            }
            
            return bReturn;
        }
        
        /// <summary>
        /// check if corridor belongs to an intersection
        /// </summary>
        /// <param name="corridor"></param>
        /// <returns></returns> 
        public static bool IsIXCorridor(Corridor corridor)
        {
            bool bReturn = false;
            
            // A null corridor gives false without querying the document.
            if (corridor != null)
            {
                // Get transaction and other objects
                ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
           
                // Without a transaction manager, no intersection is opened and the answer is
                // false, even if the corridor belongs to one.
                if (ContextRuleHelpers.HasTransactionManager())
                {
                    using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                    {
                        // Traverse all intersections
                        foreach (ObjectId id in idsIX)
                        {
                            // The as cast gives null for any id that does not open as an
                            // Intersection, and such ids are skipped rather than throwing.
                            Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                            // Stops at the first intersection referencing the corridor, since only
                            // presence matters here.
                            if (ix != null && ix.CorridorId == corridor.ObjectId)
                            {
                                bReturn = true;
                                break;
                            }
                        }
                    }
                }
            }
            
            return bReturn;
        }
        
        /// <summary>
        /// check if alignment belongs to an intersection as a curb return (ex. radius return)
        /// </summary>
        /// <param name="align"></param>
        /// <returns></returns>
        public static bool IsIXCRAlignment(Alignment align)
        {
            bool bReturn = false;
            // Get transaction and other objects
            ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
            
            // Without a transaction manager, the result is false whatever the drawing holds.
            if (ContextRuleHelpers.HasTransactionManager())
            {
                using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                {   
                    // Traverse all intersections
                    foreach (ObjectId id in idsIX)
                    {
                        // Ids that do not open as an Intersection become null and are skipped.
                        Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                        
                        if (ix != null)
                        {
                            foreach (IntersectionRegion region in ix.IntersectionRegions)
                            {
                                // get aligns
                                if (region.CurbReturnAlignmentId == align.Id)
                                {
                                    bReturn = true;
                                    break;
                                }
                            }
                        }
                        
                        // The inner break only leaves the region loop. This second check stops the
                        // scan of further intersections once a match is found.
                        if (bReturn)
                        {
                            break;
                        }
                    }
                }
            }
            
            return bReturn;
        }
        
        /// <summary>
        /// check if profile belongs to an intersection as a curb return (ex. radius return) within an IX
        /// </summary>
        /// <param name="prof"></param>
        /// <returns></returns>
        public static bool IsIXCRProfile(Profile prof)
        {
            bool bReturn = false;
            // Get transaction and other objects
            ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
            
            if (ContextRuleHelpers.HasTransactionManager())
            {
                using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                {
                    // Traverse all intersections
                    foreach (ObjectId id in idsIX)
                    {
                        Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                        
                        if (ix != null)
                        {
                            foreach (IntersectionRegion region in ix.IntersectionRegions)
                            {
                                // get profiles
                                if (region.CurbReturnProfileId == prof.Id)
                                {
                                    bReturn = true;
                                    break;
                                }
                            }
                        }
                        
                        // The inner break only leaves the region loop. This check ends the
                        // intersection loop as well, so the first owning intersection wins.
                        if (bReturn)
                        {
                            break;
                        }
                    }
                }
            }
            
            return bReturn;
        }
        
        /// <summary>
        /// check for ex. if 1 offset is part of intersection
        /// </summary>
        /// <param name="align"></param>
        /// <returns></returns>
        public static int NumOffsetBelongsToIX(Alignment align)
        {
            // Stays 0 when no road in any intersection uses this alignment as its left or right
            // offset.
            int nCount = 0;
            // Get transaction and other objects
            ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
            
            // Without a transaction manager, the count is 0, which reads the same as not belonging
            // to any intersection.
            if (ContextRuleHelpers.HasTransactionManager())
            {
                using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                {
                    // get the alignment id
                    ObjectId idAlign = align.ObjectId;
                    
                    // Traverse all intersections
                    foreach (ObjectId id in idsIX)
                    {
                        // Non-intersection objects become null through the as cast and are not
                        // counted.
                        Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                        
                        if (ix != null)
                        {
                            // Each road adds at most 1, because left and right are combined with
                            // ||. A road whose left and right offsets are both this alignment
                            // still counts once.
                            foreach (IntersectionRoad road in ix.IntersectionRoads)
                            {
                                // get aligns
                                if (road.OffsetLeftAlignmentId == idAlign ||
                                    road.OffsetRightAlignmentId == idAlign)
                                {
                                    // found one
                                    nCount++;
                                }
                            }
                        }
                    }
                }
            }
            
            return nCount;
        }
        
        /// <summary>
        /// overloaded version of NumOffsetBelongsToIX, with an out param idIx
        /// </summary>
        /// <param name="align"></param>
        /// <param name="idIx">ObjectId of the intersection the align belongs to</param>
        /// <returns></returns>
        public static int NumOffsetBelongsToIX(Alignment align, out ObjectId idIx)
        {
            // The out value must be assigned on every path. It stays Null when nothing matches or
            // when no transaction manager is available.
            idIx = ObjectId.Null;
            int nCount = 0;
            // Get transaction and other objects
            ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
            
            if (ContextRuleHelpers.HasTransactionManager())
            {
                using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                {
                    // get the alignment id
                    ObjectId idAlign = align.ObjectId;
                    
                    // Traverse all intersections
                    foreach (ObjectId id in idsIX)
                    {
                        Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                        
                        if (ix != null)
                        {
                            foreach (IntersectionRoad road in ix.IntersectionRoads)
                            {
                                // get aligns
                                if (road.OffsetLeftAlignmentId == idAlign ||
                                    road.OffsetRightAlignmentId == idAlign)
                                {
                                    // found one
                                    idIx = id;
                                    // idIx is overwritten on every match, so it ends as the
                                    // intersection of the last matching road. A count above 1
                                    // means several roads or intersections list this alignment,
                                    // and only the last one is reported.
                                    nCount++;
                                }
                            }
                        }
                    }
                }
            }
            
            return nCount;
        }
        
        /// <summary>
        /// check for ex. if 1 offset is part of intersection
        /// </summary>
        /// <param name="prof"></param>
        /// <returns></returns>
        public static int NumOffsetBelongsToIX(Profile prof)
        {
            // Stays 0 when no road uses this profile as a left or right offset.
            int nCount = 0;
            // Get transaction and other objects
            ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
            
            if (ContextRuleHelpers.HasTransactionManager())
            {
                using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                {
                    // get the profile id
                    ObjectId idProf = prof.ObjectId;
                    
                    // Traverse all intersections
                    foreach (ObjectId id in idsIX)
                    {
                        Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                        
                        if (ix != null)
                        {
                            // Each road adds at most 1 even if both sides use this profile.
                            // Matches across several roads and intersections add up.
                            foreach (IntersectionRoad road in ix.IntersectionRoads)
                            {
                                // get profiles
                                if (road.OffsetLeftProfileId == idProf ||
                                    road.OffsetRightProfileId == idProf)
                                {
                                    // found one
                                    nCount++;
                                }
                            }
                        }
                    }
                }
            }
            
            return nCount;
        }
      
        /// <summary>
        /// overloaded version of NumOffsetBelongsToIX, with an out param idIx
        /// </summary>
        /// <param name="prof"></param>
        /// <param name="idIx">ObjectId of the intersection the prof belongs to</param>
        /// <returns></returns>
        public static int NumOffsetBelongsToIX(Profile prof, out ObjectId idIx)
        {
            // Assigned up front so it is Null on the no-match and no-transaction-manager paths.
            idIx = ObjectId.Null;
            int nCount = 0;
            // Get transaction and other objects
            ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
            
            if (ContextRuleHelpers.HasTransactionManager())
            {
                using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                {
                    // get the profile id
                    ObjectId idProf = prof.ObjectId;
                    
                    // Traverse all intersections
                    foreach (ObjectId id in idsIX)
                    {
                        Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                        
                        if (ix != null)
                        {
                            foreach (IntersectionRoad road in ix.IntersectionRoads)
                            {
                                // get profiles
                                if (road.OffsetLeftProfileId == idProf ||
                                    road.OffsetRightProfileId == idProf)
                                {
                                    // found one
                                    idIx = id;
                                    // As in the alignment overload, idIx ends as the last matching
                                    // intersection. When the count is greater than 1, earlier
                                    // owners are not reported.
                                    nCount++;
                                }
                            }
                        }
                    }
                }
            }
            return nCount;
        }
        
        /// <summary>
        /// returns the object id of the intersection that this alignment belongs to or empty object id if it doesn't belong to an intersection
        /// </summary>
        /// <param name="align">the alignment that we are querying to its intersection</param>
        /// <returns></returns> 
        public static ObjectId IXIdFromCurbReturnAlignment(Alignment align)
        {
            // Stays Null when no region references the alignment or when there is no transaction
            // manager. Callers test it with IsNull.
            ObjectId idIx = ObjectId.Null;
            // Get transaction and other objects
            ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
            bool bFound = false;
            
            if (ContextRuleHelpers.HasTransactionManager())
            {
                using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                {
                    // cache this for less calls to DBObject
                    ObjectId idAlign = align.ObjectId;
                    
                    // Traverse all intersections
                    foreach (ObjectId id in idsIX)
                    {
                        Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                        
                        if (ix != null)
                        {
                            foreach (IntersectionRegion region in ix.IntersectionRegions)
                            {
                                // get aligns
                                if (region.CurbReturnAlignmentId == idAlign)
                                {
                                    idIx = id;
                                    bFound = true;
                                    break;
                                }
                            }
                        }
                        
                        // The inner break leaves only the region loop. Without this check, a later
                        // intersection could overwrite idIx, so the first match would no longer
                        // win.
                        if (bFound)
                        {
                            break;
                        }
                    }
                }
            }
            
            return idIx;
        }
        
        /// <summary>
        /// for an alignment type IX_CURBRETURN, it returns the IX the cr align belongs to, and for an offset alignment associated to an IX, is the the id of the IX.
        /// </summary>
        /// <param name="align"></param>
        /// <returns></returns>
        public static ObjectId AlignmentIXId(Alignment align)
        {
            ObjectId idIx = ObjectId.Null;
            // A null alignment, or one that is neither curb return nor offset, yields Null.
            if (align != null)
            {
                // A curb return alignment is looked up through intersection regions, and an offset
                // alignment through intersection roads. The two lookups search different
                // collections.
                if (align.AlignmentType == AlignmentType.CurbReturn)
                {
                    idIx = IXIdFromCurbReturnAlignment(align);
                }
                else if (align.AlignmentType == AlignmentType.Offset)
                {
                    // Only idIx is used here; the count is dropped. An offset alignment that
                    // several intersections list resolves to the last one found, while a curb
                    // return alignment resolves to the first.
                    int nCount = NumOffsetBelongsToIX(align, out idIx);
                }
            }
            return idIx;
        }
        
        /// <summary>
        /// returns the object id of the intersection that this profile belongs to or empty object id if it doesn't belong to an intersection
        /// </summary>
        /// <param name="prof">the profile that we are querying to its intersection</param>
        /// <returns></returns> 
        public static ObjectId IXIdFromCurbReturnProfile(Profile prof)
        {
            // Stays Null when no region references the profile or when there is no transaction
            // manager.
            ObjectId idIx = ObjectId.Null;
            // Get transaction and other objects
            ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
            bool bFound = false;
            
            if (ContextRuleHelpers.HasTransactionManager())
            {
                using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                {
                    // cache this for less calls to DBObject
                    ObjectId idProf = prof.ObjectId;
                    
                    // Traverse all intersections
                    foreach (ObjectId id in idsIX)
                    {
                        Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                        
                        if (ix != null)
                        {
                            foreach (IntersectionRegion region in ix.IntersectionRegions)
                            {
                                // get profiles
                                if (region.CurbReturnProfileId == idProf)
                                {
                                    idIx = id;
                                    bFound = true;
                                    break;
                                }
                            }
                        }
                        
                        // Same two-level exit as the alignment version, so the first intersection
                        // that lists the profile is returned.
                        if (bFound)
                        {
                            break;
                        }
                    }
                }
            }
            
            return idIx;
        }
        
        /// <summary>
        /// for a profile type CurbReturn, it returns the IX the cr profile belongs to, and for an offset profile associated to an IX, is the the id of the IX.
        /// </summary>
        /// <param name="prof"></param>
        /// <returns></returns>
        public static ObjectId ProfileIXId(Profile prof)
        {
            ObjectId idIx = ObjectId.Null;
            // A null profile, or a type other than CurbReturn or Offset, yields Null.
            if (prof != null)
            {
                // Curb return profiles are found through regions, and offset profiles through
                // roads' left and right offset profile ids.
                if (prof.ProfileType == ProfileType.CurbReturn)
                {
                    idIx = IXIdFromCurbReturnProfile(prof);
                }
                else if (prof.ProfileType == ProfileType.Offset)
                {
                    // The count is dropped. An offset profile shared by several intersections
                    // yields the last match, while a curb return profile yields the first match.
                    int nCount = NumOffsetBelongsToIX(prof, out idIx);
                }
            }
            return idIx;
        }
        
        /// <summary>
        /// returns the intersection ObjectId that this corridor is associated to or null object id if none
        /// </summary>
        /// <param name="idCorridor">the corridor objectid</param>
        /// <returns></returns> 
        public static ObjectId CorridorIXId(ObjectId idCorridor)
        {
            ObjectId idIx = ObjectId.Null;
            
            // Get transaction and other objects
            ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
           
            // Without a transaction manager, Null is returned, which reads the same as having no
            // intersection.
            if (ContextRuleHelpers.HasTransactionManager())
            {
                using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                {
                    // Traverse all intersections
                    foreach (ObjectId id in idsIX)
                    {
                        Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                        // The first intersection whose corridor matches wins. Any later
                        // intersections sharing the corridor are not reported; NumIXsInCorridor
                        // gives the full count.
                        if (ix != null && ix.CorridorId == idCorridor)
                        {
                            idIx = ix.ObjectId;
                            break;
                        }
                    }
                }
            }
            
            return idIx;
        }
        
        /// <summary>
        /// number of IXs that this corridor belongs to
        /// </summary>
        /// <param name="corridor">corridor</param>
        /// <returns>number of Intersections that corridor belongs to</returns>
        public static int NumIXsInCorridor(Corridor corridor)
        {
            // A corridor can be referenced by more than one intersection, so this is a count and
            // not a flag. A result of 0 means no intersection references it.
            int nCount = 0;
            
            // A null corridor returns 0 without reading the intersection list.
            if (corridor != null)
            {
                // For a corridor to be removed, we have to make sure that no intersection references to the corridor. We look for it here
                // Get transaction and other objects
                ObjectIdCollection idsIX = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetIntersectionIds();
           
                if (ContextRuleHelpers.HasTransactionManager())
                {
                    using (ContextRuleHelpers.RibbonTransaction tr = ContextRuleHelpers.StartRibbonTransaction())
                    {
                        // Traverse all intersections
                        foreach (ObjectId id in idsIX)
                        {
                            Intersection ix = tr.GetObject(id, OpenMode.ForRead) as Intersection;
                            if (ix != null)
                            {
                                ObjectId idCorridor = ix.CorridorId;
                                // Intersections with no corridor carry a Null id and are never
                                // counted.
                                if (!idCorridor.IsNull && idCorridor == corridor.ObjectId)
                                {
                                    nCount++;
                                }
                            }
                        }
                    }
                }
            }
            
            return nCount;
        }
    }
}
