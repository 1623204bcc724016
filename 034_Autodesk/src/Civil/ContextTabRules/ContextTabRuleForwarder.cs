/*
 * Lets code that has no compile-time reference to the AeccWindows assembly evaluate context-tab
 * rule checks by forwarding each call, through reflection, to a static method on that assembly's
 * helper type. In most cases the helper method has the same name as the forwarder. The static
 * constructor loads the assembly and finds the helper type once, unless the current profile is
 * named AutoCAD. Each public method resolves its target by name on first use, caches the
 * MethodInfo in its own static field, invokes it as a static method and unboxes the bool it
 * returns. When the helper type or the target method cannot be found, the method returns false
 * instead of throwing, and a failed lookup is tried again on the next call.
 */
using System;
using System.Reflection;

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.Windows.Data;

namespace Autodesk.Civil.ContextTabRules
{
    public class ContextTabRuleForwarder
    {
        /// <summary>
        /// Set only by the static constructor, and left null when the AutoCAD profile is active.
        /// </summary>
        private static Assembly assemblyAeccWindows;

        /// <summary>
        /// Null when the profile check skipped loading or when the assembly has no type of that
        /// full name. Every forwarder tests it and returns false in that case, so this one field
        /// switches all the rules off together.
        /// </summary>
        private static Type typeContextRuleHelpers;

        /// <summary>
        /// Lazily filled MethodInfo caches, one for each forwarder. Each is written only by its own
        /// forwarder and never cleared, and a null value means that no lookup has succeeded yet.
        /// </summary>
        private static MethodInfo methodBelongsToMoreThanOneIX;
        private static MethodInfo methodBelongsToOnlyOneIX;
        private static MethodInfo methodContainsOnlyLabels;
        private static MethodInfo methodContainsOnlyProfileProjectionEnts;
        private static MethodInfo methodContainsOnlyReferenceEnts;
        private static MethodInfo methodContainsOnlySectionProjectionEnts;
        private static MethodInfo methodContainsOnlyWithDerivedClass;
        private static MethodInfo methodContainsOnlyWithDerivedClassMgd;
        private static MethodInfo methodContainsOnlyWithoutDerivedClassMgd;
        private static MethodInfo methodContainsOnlyWithoutDerivedClass;
        private static MethodInfo methodContainsSubassembliesOfSameAssembly;
        private static MethodInfo methodHasMoreThanOneTypes;
        private static MethodInfo methodHasParentAssembly;
        private static MethodInfo methodIsC3DPointCloud;
        private static MethodInfo methodIsCenterLineAlignment;
        /// <summary>
        /// Holds the same helper method as methodIsSectionEditorCorridorReferenceObject, but the
        /// two fields are filled by separate lookups.
        /// </summary>
        private static MethodInfo methodIsCorridorReferenceObject;
        private static MethodInfo methodIsCorridorSectionEditorCommandActive;
        private static MethodInfo methodIsSectionEditorCorridorReferenceObject;
        private static MethodInfo methodIsCurbReturnAlignment;
        private static MethodInfo methodIsDriveCommandActive;
        private static MethodInfo methodIsFromPolyline;
        private static MethodInfo methodIsInSameNetwork;
        private static MethodInfo methodIsInSameVFG;
        private static MethodInfo methodIsInSameView;
        private static MethodInfo methodIsMHLinthisMHV;
        private static MethodInfo methodIsMiscAlignment;
        private static MethodInfo methodIsOffsetAlignment;
        private static MethodInfo methodIsRailAlignment;
        private static MethodInfo methodIsSameSectionType;
        private static MethodInfo methodIsSectionInTheView;
        private static MethodInfo methodIsSLinSLG;
        private static MethodInfo methodIsSurveyPoint;
        private static MethodInfo methodIsTabVisible;
        private static MethodInfo methodIsPressurePlanLayoutModeActive;
        private static MethodInfo methodIsPressureProfileLayoutModeActive;
        private static MethodInfo methodIsInSamePressureNetwork;
        private static MethodInfo methodIsRoundabout;

        /// <summary>
        /// Runs once, before the first use of any member of the class, so the profile is read at
        /// that moment only. Switching profile later neither loads nor drops the helpers.
        /// </summary>
        static ContextTabRuleForwarder()
        {
            if (!ContextTabRuleForwarder.isRunAsAcadProfile())
            {
                // Assembly.Load resolves the assembly by display name through the normal probing
                // rules and throws if it cannot. Callers then see a TypeInitializationException on
                // their first use of this class.
                ContextTabRuleForwarder.assemblyAeccWindows = Assembly.Load("AeccWindows");

                if (ContextTabRuleForwarder.assemblyAeccWindows != null)
                {
                    // Assembly.GetType returns null rather than throwing when the full name is not
                    // found, which leaves every rule disabled.
                    ContextTabRuleForwarder.typeContextRuleHelpers = ContextTabRuleForwarder.assemblyAeccWindows.GetType("Autodesk.Civil.Windows.ContextRuleHelpers");
                }
            }
        }

        /// <summary>
        /// Returns false while the helpers are unavailable, even if a drawing is open, so rules
        /// gated on it stay off under the AutoCAD profile. Otherwise it is true exactly when the
        /// document manager has an active MDI document.
        /// </summary>
        public static bool HasActiveDocument()
        {
            if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
            {
                return false;
            }

            return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument != null;
        }

        /// <summary>
        /// Forwards the selection, plus the base type names converted to Type objects. The steps
        /// shared by all forwarders below are as follows. If the cached MethodInfo is present, use
        /// it. Otherwise, return false when the helper type is missing, look the method up by name,
        /// and return false without caching when no method is found.
        /// </summary>
        public static bool ContainsOnlyWithDerivedClass(Selection selection, params string[] baseTypes)
        {
            if (ContextTabRuleForwarder.methodContainsOnlyWithDerivedClass == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                // GetMethod(string) finds only public members, and it throws
                // AmbiguousMatchException if the helper has overloads of this name. The helper
                // must therefore keep a single public method for each forwarded name.
                ContextTabRuleForwarder.methodContainsOnlyWithDerivedClass = typeContextRuleHelpers.GetMethod("ContainsOnlyWithDerivedClass");

                if (ContextTabRuleForwarder.methodContainsOnlyWithDerivedClass == null)
                {
                    return false;
                }
            }

            // The converted Type[] travels as one argument, so the target must take exactly
            // (Selection, Type[]); a different parameter count makes Invoke throw
            // TargetParameterCountException. Names that Type.GetType cannot resolve arrive as null
            // elements of that array.
            object[] parameters = { selection, ContextTabRuleForwarder.getTypesFromStrings(baseTypes) };
            // The null target means the helper method is invoked as a static method. The bool cast
            // unboxes the returned object, so a non-bool or null return throws. Exceptions raised
            // inside the helper come back wrapped in TargetInvocationException.
            return (bool)ContextTabRuleForwarder.methodContainsOnlyWithDerivedClass.Invoke(null, parameters);
        }

        /// <summary>
        /// Same pattern as ContainsOnlyWithDerivedClass, but bound to the helper's Mgd-suffixed
        /// method with its own cache field, so the two lookups succeed or fail independently.
        /// </summary>
        public static bool ContainsOnlyWithDerivedClassMgd(Selection selection, params string[] baseTypes)
        {
            if (ContextTabRuleForwarder.methodContainsOnlyWithDerivedClassMgd == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodContainsOnlyWithDerivedClassMgd = typeContextRuleHelpers.GetMethod("ContainsOnlyWithDerivedClassMgd");

                if (ContextTabRuleForwarder.methodContainsOnlyWithDerivedClassMgd == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection, ContextTabRuleForwarder.getTypesFromStrings(baseTypes) };
            return (bool)ContextTabRuleForwarder.methodContainsOnlyWithDerivedClassMgd.Invoke(null, parameters);
        }

        /// <summary>
        /// The type names are converted the same way as the base types above. A call with no type
        /// names forwards an empty Type[] rather than null.
        /// </summary>
        public static bool ContainsOnlyWithoutDerivedClassMgd(Selection selection, params string[] types)
        {
            if (ContextTabRuleForwarder.methodContainsOnlyWithoutDerivedClassMgd == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodContainsOnlyWithoutDerivedClassMgd = typeContextRuleHelpers.GetMethod("ContainsOnlyWithoutDerivedClassMgd");

                if (ContextTabRuleForwarder.methodContainsOnlyWithoutDerivedClassMgd == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection, ContextTabRuleForwarder.getTypesFromStrings(types) };
            return (bool)ContextTabRuleForwarder.methodContainsOnlyWithoutDerivedClassMgd.Invoke(null, parameters);
        }

        /// <summary>
        /// The helper's ContainsOnlyWithoutDerivedClass, forwarded like its Mgd variant.
        /// </summary>
        public static bool ContainsOnlyWithoutDerivedClass(Selection selection, params string[] types)
        {
            if (ContextTabRuleForwarder.methodContainsOnlyWithoutDerivedClass == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodContainsOnlyWithoutDerivedClass = typeContextRuleHelpers.GetMethod("ContainsOnlyWithoutDerivedClass");

                if (ContextTabRuleForwarder.methodContainsOnlyWithoutDerivedClass == null)
                {
                    return false;
                }
            }

            // The arguments mirror the Mgd variant: the selection followed by a single Type[].
            object[] parameters = { selection, ContextTabRuleForwarder.getTypesFromStrings(types) };
            return (bool)ContextTabRuleForwarder.methodContainsOnlyWithoutDerivedClass.Invoke(null, parameters);
        }

        /// <summary>
        /// Passes the tab identifier through unchanged as the only argument. A null identifier is
        /// forwarded as null and left for the helper to handle.
        /// </summary>
        public static bool IsTabVisible(string strTabId)
        {
            if (ContextTabRuleForwarder.methodIsTabVisible == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsTabVisible = typeContextRuleHelpers.GetMethod("IsTabVisible");

                if (ContextTabRuleForwarder.methodIsTabVisible == null)
                {
                    return false;
                }
            }

            object[] parameters = { strTabId };
            return (bool)ContextTabRuleForwarder.methodIsTabVisible.Invoke(null, parameters);
        }

        /// <summary>
        /// Binds to the helper's IsSectionEditorCorridorReferenceObject, the same target that
        /// IsSectionEditorCorridorReferenceObject uses, but stores it in a separate field, so each
        /// forwarder does its own first lookup.
        /// </summary>
        public static bool IsCorridorReferenceObject()
        {
            if (ContextTabRuleForwarder.methodIsCorridorReferenceObject == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                // The main-window visibility test sits inside the lookup branch, so it gates only
                // the calls made before the first successful lookup. While the window is hidden
                // nothing is cached and later calls try again. After caching, the method is
                // invoked whether or not the window is visible.
                if (!Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Visible)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsCorridorReferenceObject = typeContextRuleHelpers.GetMethod("IsSectionEditorCorridorReferenceObject");

                if (ContextTabRuleForwarder.methodIsCorridorReferenceObject == null)
                {
                    return false;
                }
            }

            // Invoke with a null argument list calls a parameterless method. A helper method that
            // declares parameters would make Invoke throw TargetParameterCountException.
            return (bool)ContextTabRuleForwarder.methodIsCorridorReferenceObject.Invoke(null, null);
        }

        /// <summary>
        /// Takes no selection, so the helper decides from application state alone. It shares the
        /// visible-main-window gate used by the other command and mode forwarders.
        /// </summary>
        public static bool IsCorridorSectionEditorCommandActive()
        {
            if (ContextTabRuleForwarder.methodIsCorridorSectionEditorCommandActive == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                // Example: a first call with the window hidden returns false and leaves the field
                // null; a later call with the window shown performs the lookup and caches the
                // result.
                if (!Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Visible)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsCorridorSectionEditorCommandActive = typeContextRuleHelpers.GetMethod("IsCorridorSectionEditorCommandActive");

                if (ContextTabRuleForwarder.methodIsCorridorSectionEditorCommandActive == null)
                {
                    return false;
                }
            }

            return (bool)ContextTabRuleForwarder.methodIsCorridorSectionEditorCommandActive.Invoke(null, null);
        }

        /// <summary>
        /// Shares its target with IsCorridorReferenceObject, but filling one cache field does not
        /// fill the other.
        /// </summary>
        public static bool IsSectionEditorCorridorReferenceObject()
        {
            if (ContextTabRuleForwarder.methodIsSectionEditorCorridorReferenceObject == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                if (!Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Visible)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsSectionEditorCorridorReferenceObject = typeContextRuleHelpers.GetMethod("IsSectionEditorCorridorReferenceObject");

                if (ContextTabRuleForwarder.methodIsSectionEditorCorridorReferenceObject == null)
                {
                    return false;
                }
            }

            return (bool)ContextTabRuleForwarder.methodIsSectionEditorCorridorReferenceObject.Invoke(null, null);
        }

        /// <summary>
        /// A parameterless, window-gated forwarder. Once the method is cached it no longer reads
        /// MainWindow, so later results come only from the helper.
        /// </summary>
        public static bool IsDriveCommandActive()
        {
            if (ContextTabRuleForwarder.methodIsDriveCommandActive == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                if (!Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Visible)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsDriveCommandActive = typeContextRuleHelpers.GetMethod("IsDriveCommandActive");

                if (ContextTabRuleForwarder.methodIsDriveCommandActive == null)
                {
                    return false;
                }
            }

            return (bool)ContextTabRuleForwarder.methodIsDriveCommandActive.Invoke(null, null);
        }

        /// <summary>
        /// Window-gated like the other mode checks. When the helper type or method is missing it
        /// returns false rather than throwing, so an absent helper reads as the mode being off.
        /// </summary>
        public static bool IsPressurePlanLayoutModeActive()
        {
            if (ContextTabRuleForwarder.methodIsPressurePlanLayoutModeActive == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                if (!Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Visible)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsPressurePlanLayoutModeActive = typeContextRuleHelpers.GetMethod("IsPressurePlanLayoutModeActive");

                if (ContextTabRuleForwarder.methodIsPressurePlanLayoutModeActive == null)
                {
                    return false;
                }
            }

            return (bool)ContextTabRuleForwarder.methodIsPressurePlanLayoutModeActive.Invoke(null, null);
        }

        /// <summary>
        /// Counterpart of IsPressurePlanLayoutModeActive with its own cache and lookup, so one of
        /// them resolving does not make the other available.
        /// </summary>
        public static bool IsPressureProfileLayoutModeActive()
        {
            if (ContextTabRuleForwarder.methodIsPressureProfileLayoutModeActive == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                if (!Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Visible)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsPressureProfileLayoutModeActive = typeContextRuleHelpers.GetMethod("IsPressureProfileLayoutModeActive");

                if (ContextTabRuleForwarder.methodIsPressureProfileLayoutModeActive == null)
                {
                    return false;
                }
            }

            return (bool)ContextTabRuleForwarder.methodIsPressureProfileLayoutModeActive.Invoke(null, null);
        }

        /// <summary>
        /// Unlike the command and mode checks above, the selection forwarders skip the main-window
        /// test and resolve their target whatever the window state.
        /// </summary>
        public static bool IsInSamePressureNetwork(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsInSamePressureNetwork == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsInSamePressureNetwork = typeContextRuleHelpers.GetMethod("IsInSamePressureNetwork");

                if (ContextTabRuleForwarder.methodIsInSamePressureNetwork == null)
                {
                    return false;
                }
            }

            // The selection is wrapped in a one-element array, and a null selection is forwarded
            // as a null argument rather than rejected here.
            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsInSamePressureNetwork.Invoke(null, parameters);
        }

        /// <summary>
        /// Forwards the whole selection as one argument; which entities count is decided entirely
        /// inside the helper.
        /// </summary>
        public static bool ContainsOnlyReferenceEnts(Selection selection)
        {
            if (ContextTabRuleForwarder.methodContainsOnlyReferenceEnts == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodContainsOnlyReferenceEnts = typeContextRuleHelpers.GetMethod("ContainsOnlyReferenceEnts");

                if (ContextTabRuleForwarder.methodContainsOnlyReferenceEnts == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodContainsOnlyReferenceEnts.Invoke(null, parameters);
        }

        /// <summary>
        /// This forwarder and the three alignment forwarders after it share one shape: one
        /// Selection in, a bool out, each with its own cached MethodInfo and its own first lookup.
        /// </summary>
        public static bool IsCenterLineAlignment(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsCenterLineAlignment == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsCenterLineAlignment = typeContextRuleHelpers.GetMethod("IsCenterLineAlignment");

                if (ContextTabRuleForwarder.methodIsCenterLineAlignment == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsCenterLineAlignment.Invoke(null, parameters);
        }

        public static bool IsOffsetAlignment(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsOffsetAlignment == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsOffsetAlignment = typeContextRuleHelpers.GetMethod("IsOffsetAlignment");

                if (ContextTabRuleForwarder.methodIsOffsetAlignment == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsOffsetAlignment.Invoke(null, parameters);
        }

        public static bool IsRailAlignment(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsRailAlignment == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsRailAlignment = typeContextRuleHelpers.GetMethod("IsRailAlignment");

                if (ContextTabRuleForwarder.methodIsRailAlignment == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsRailAlignment.Invoke(null, parameters);
        }

        public static bool IsCurbReturnAlignment(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsCurbReturnAlignment == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsCurbReturnAlignment = typeContextRuleHelpers.GetMethod("IsCurbReturnAlignment");

                if (ContextTabRuleForwarder.methodIsCurbReturnAlignment == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsCurbReturnAlignment.Invoke(null, parameters);
        }

        public static bool IsMiscAlignment(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsMiscAlignment == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsMiscAlignment = typeContextRuleHelpers.GetMethod("IsMiscAlignment");

                if (ContextTabRuleForwarder.methodIsMiscAlignment == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsMiscAlignment.Invoke(null, parameters);
        }

        /// <summary>
        /// Accepts any object and forwards it untyped. If the object's runtime type does not fit
        /// the helper's parameter, Invoke throws ArgumentException instead of returning false.
        /// </summary>
        public static bool IsFromPolyline(object subassembly)
        {
            if (ContextTabRuleForwarder.methodIsFromPolyline == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsFromPolyline = typeContextRuleHelpers.GetMethod("IsFromPolyline");

                if (ContextTabRuleForwarder.methodIsFromPolyline == null)
                {
                    return false;
                }
            }

            object[] parameters = { subassembly };
            return (bool)ContextTabRuleForwarder.methodIsFromPolyline.Invoke(null, parameters);
        }

        /// <summary>
        /// Uses the same untyped forwarding as IsFromPolyline. The false fallback covers only a
        /// missing helper type or method, not an unsuitable argument.
        /// </summary>
        public static bool HasParentAssembly(object subassembly)
        {
            if (ContextTabRuleForwarder.methodHasParentAssembly == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodHasParentAssembly = typeContextRuleHelpers.GetMethod("HasParentAssembly");

                if (ContextTabRuleForwarder.methodHasParentAssembly == null)
                {
                    return false;
                }
            }

            object[] parameters = { subassembly };
            return (bool)ContextTabRuleForwarder.methodHasParentAssembly.Invoke(null, parameters);
        }

        public static bool ContainsSubassembliesOfSameAssembly(Selection selection, bool mustSelectParentAssembly)
        {
            if (ContextTabRuleForwarder.methodContainsSubassembliesOfSameAssembly == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodContainsSubassembliesOfSameAssembly = typeContextRuleHelpers.GetMethod("ContainsSubassembliesOfSameAssembly");

                if (ContextTabRuleForwarder.methodContainsSubassembliesOfSameAssembly == null)
                {
                    return false;
                }
            }

            // The flag is boxed into the argument array after the selection, so the helper's
            // parameters must be in the order (Selection, bool).
            object[] parameters = { selection, mustSelectParentAssembly };
            return (bool)ContextTabRuleForwarder.methodContainsSubassembliesOfSameAssembly.Invoke(null, parameters);
        }

        /// <summary>
        /// Takes no arguments and, unlike the command checks, has no main-window gate, so it
        /// resolves its target even while the window is hidden.
        /// </summary>
        public static bool IsMHLinthisMHV()
        {
            if (ContextTabRuleForwarder.methodIsMHLinthisMHV == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsMHLinthisMHV = typeContextRuleHelpers.GetMethod("IsMHLinthisMHV");

                if (ContextTabRuleForwarder.methodIsMHLinthisMHV == null)
                {
                    return false;
                }
            }

            return (bool)ContextTabRuleForwarder.methodIsMHLinthisMHV.Invoke(null, null);
        }

        public static bool IsSLinSLG(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsSLinSLG == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsSLinSLG = typeContextRuleHelpers.GetMethod("IsSLinSLG");

                if (ContextTabRuleForwarder.methodIsSLinSLG == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsSLinSLG.Invoke(null, parameters);
        }

        public static bool IsSurveyPoint(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsSurveyPoint == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsSurveyPoint = typeContextRuleHelpers.GetMethod("IsSurveyPoint");

                if (ContextTabRuleForwarder.methodIsSurveyPoint == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsSurveyPoint.Invoke(null, parameters);
        }

        public static bool IsSameSectionType(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsSameSectionType == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsSameSectionType = typeContextRuleHelpers.GetMethod("IsSameSectionType");

                if (ContextTabRuleForwarder.methodIsSameSectionType == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsSameSectionType.Invoke(null, parameters);
        }

        /// <summary>
        /// Parameterless and not window-gated. Because no selection is passed, the helper must read
        /// whatever state it needs on its own.
        /// </summary>
        public static bool IsSectionInTheView()
        {
            if (ContextTabRuleForwarder.methodIsSectionInTheView == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsSectionInTheView = typeContextRuleHelpers.GetMethod("IsSectionInTheView");

                if (ContextTabRuleForwarder.methodIsSectionInTheView == null)
                {
                    return false;
                }
            }

            return (bool)ContextTabRuleForwarder.methodIsSectionInTheView.Invoke(null, null);
        }

        /// <summary>
        /// Forwards only the selection; any grouping of the selected entities by type happens
        /// inside the helper.
        /// </summary>
        public static bool HasMoreThanOneTypes(Selection selection)
        {
            if (ContextTabRuleForwarder.methodHasMoreThanOneTypes == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodHasMoreThanOneTypes = typeContextRuleHelpers.GetMethod("HasMoreThanOneTypes");

                if (ContextTabRuleForwarder.methodHasMoreThanOneTypes == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodHasMoreThanOneTypes.Invoke(null, parameters);
        }

        /// <summary>
        /// Takes no selection: the helper is invoked with a null argument list, so it must find the
        /// entities to inspect on its own.
        /// </summary>
        public static bool ContainsOnlyProfileProjectionEnts()
        {
            if (ContextTabRuleForwarder.methodContainsOnlyProfileProjectionEnts == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodContainsOnlyProfileProjectionEnts = typeContextRuleHelpers.GetMethod("ContainsOnlyProfileProjectionEnts");

                if (ContextTabRuleForwarder.methodContainsOnlyProfileProjectionEnts == null)
                {
                    return false;
                }
            }

            return (bool)ContextTabRuleForwarder.methodContainsOnlyProfileProjectionEnts.Invoke(null, null);
        }

        /// <summary>
        /// Parameterless like ContainsOnlyProfileProjectionEnts, with its own cache field and
        /// lookup.
        /// </summary>
        public static bool ContainsOnlySectionProjectionEnts()
        {
            if (ContextTabRuleForwarder.methodContainsOnlySectionProjectionEnts == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodContainsOnlySectionProjectionEnts = typeContextRuleHelpers.GetMethod("ContainsOnlySectionProjectionEnts");

                if (ContextTabRuleForwarder.methodContainsOnlySectionProjectionEnts == null)
                {
                    return false;
                }
            }

            return (bool)ContextTabRuleForwarder.methodContainsOnlySectionProjectionEnts.Invoke(null, null);
        }

        public static bool IsInSameVFG(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsInSameVFG == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsInSameVFG = typeContextRuleHelpers.GetMethod("IsInSameVFG");

                if (ContextTabRuleForwarder.methodIsInSameVFG == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsInSameVFG.Invoke(null, parameters);
        }

        /// <summary>
        /// Takes a single object rather than a selection. The object is passed through untyped, so
        /// its runtime type must match the helper's parameter or Invoke throws.
        /// </summary>
        public static bool BelongsToOnlyOneIX(object obj)
        {
            if (ContextTabRuleForwarder.methodBelongsToOnlyOneIX == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodBelongsToOnlyOneIX = typeContextRuleHelpers.GetMethod("BelongsToOnlyOneIX");

                if (ContextTabRuleForwarder.methodBelongsToOnlyOneIX == null)
                {
                    return false;
                }
            }

            object[] parameters = { obj };
            return (bool)ContextTabRuleForwarder.methodBelongsToOnlyOneIX.Invoke(null, parameters);
        }

        /// <summary>
        /// Companion to BelongsToOnlyOneIX with a separate lookup. Both return false when the
        /// helper is unavailable, so callers cannot treat one as the negation of the other.
        /// </summary>
        public static bool BelongsToMoreThanOneIX(object obj)
        {
            if (ContextTabRuleForwarder.methodBelongsToMoreThanOneIX == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodBelongsToMoreThanOneIX = typeContextRuleHelpers.GetMethod("BelongsToMoreThanOneIX");

                if (ContextTabRuleForwarder.methodBelongsToMoreThanOneIX == null)
                {
                    return false;
                }
            }

            object[] parameters = { obj };
            return (bool)ContextTabRuleForwarder.methodBelongsToMoreThanOneIX.Invoke(null, parameters);
        }

        /// <summary>
        /// Resolves a different helper method from IsInSamePressureNetwork, and each keeps its own
        /// cache field.
        /// </summary>
        public static bool IsInSameNetwork(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsInSameNetwork == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsInSameNetwork = typeContextRuleHelpers.GetMethod("IsInSameNetwork");

                if (ContextTabRuleForwarder.methodIsInSameNetwork == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsInSameNetwork.Invoke(null, parameters);
        }

        /// <summary>
        /// Selection-based, unlike IsSectionInTheView, which passes no arguments; the two resolve
        /// different helper methods.
        /// </summary>
        public static bool IsInSameView(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsInSameView == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsInSameView = typeContextRuleHelpers.GetMethod("IsInSameView");

                if (ContextTabRuleForwarder.methodIsInSameView == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsInSameView.Invoke(null, parameters);
        }

        public static bool ContainsOnlyLabels(Selection selection)
        {
            if (ContextTabRuleForwarder.methodContainsOnlyLabels == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodContainsOnlyLabels = typeContextRuleHelpers.GetMethod("ContainsOnlyLabels");

                if (ContextTabRuleForwarder.methodContainsOnlyLabels == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodContainsOnlyLabels.Invoke(null, parameters);
        }

        /// <summary>
        /// Forwards an untyped object as IsFromPolyline does. A failure inside the helper surfaces
        /// as TargetInvocationException rather than as false.
        /// </summary>
        public static bool IsC3DPointCloud(object obj)
        {
            if (ContextTabRuleForwarder.methodIsC3DPointCloud == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsC3DPointCloud = typeContextRuleHelpers.GetMethod("IsC3DPointCloud");

                if (ContextTabRuleForwarder.methodIsC3DPointCloud == null)
                {
                    return false;
                }
            }

            object[] parameters = { obj };
            return (bool)ContextTabRuleForwarder.methodIsC3DPointCloud.Invoke(null, parameters);
        }

        /// <summary>
        /// Follows the cached-lookup pattern of ContainsOnlyWithDerivedClass with a single
        /// Selection argument.
        /// </summary>
        public static bool IsRoundabout(Selection selection)
        {
            if (ContextTabRuleForwarder.methodIsRoundabout == null)
            {
                if (ContextTabRuleForwarder.typeContextRuleHelpers == null)
                {
                    return false;
                }

                ContextTabRuleForwarder.methodIsRoundabout = typeContextRuleHelpers.GetMethod("IsRoundabout");

                if (ContextTabRuleForwarder.methodIsRoundabout == null)
                {
                    return false;
                }
            }

            object[] parameters = { selection };
            return (bool)ContextTabRuleForwarder.methodIsRoundabout.Invoke(null, parameters);
        }

        /// <summary>
        /// Reads the CPROFILE system variable and compares it using == on strings, which is ordinal
        /// and case-sensitive. Only an exact "AutoCAD" suppresses loading, so a profile named
        /// "autocad" would still load the helpers. The cast throws if the variable does not come
        /// back as a string.
        /// </summary>
        private static bool isRunAsAcadProfile()
        {
            return (string)Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("CPROFILE") == "AutoCAD";
        }

        /// <summary>
        /// Maps each name to a Type with Type.GetType, keeping positions, so the result always has
        /// the same length as the input. Type.GetType returns null for an unknown name instead of
        /// throwing. Unless a name is assembly-qualified, it searches only the calling assembly and
        /// the core library. For example, {"System.String", "No.Such.Type"} yields {typeof(string),
        /// null}.
        /// </summary>
        private static Type[] getTypesFromStrings(string[] typeNames)
        {
            // A null array, as opposed to an empty params list, throws NullReferenceException
            // here; an empty array yields an empty Type[].
            int length = typeNames.Length;
            Type[] typeTypes = new Type[length];

            for (int i = 0; i < length; i++)
            {
                typeTypes[i] = Type.GetType(typeNames[i]);
            }

            return typeTypes;
        }
    }
}
