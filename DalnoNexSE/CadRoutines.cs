/*
 * Builds Solid Edge part geometry for the DalnoNexSE forms: it looks up reference planes, draws
 * sketch lines, turns closed sketches into revolved or extruded protrusions and cutouts, and
 * repeats features in circular or linear patterns. Most calls on the CAD objects are late-bound
 * through the Visual Basic runtime, so member names are resolved at run time. The feature builders
 * share Default1.objBaseModel, which the first protrusion fills in. Cutouts rely on that model, so
 * a protrusion has to be built before any cut. Failures mostly end in a null result or a message
 * box and do not throw.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using SolidEdgeFrameworkSupport;
using SolidEdgePart;

namespace DalnoNexSE
{
    internal static partial class CadRoutines
    {
        /// <summary>
        /// Maps a plane name to the part's reference-plane collection: Front gives item 3, Top
        /// gives item 1 and Right gives item 2. The name is compared case-sensitively with the
        /// PlanesCI enum member's text, and any other name gives null.
        /// </summary>
        public static object GetPlaneObjectByName(object objCadPart, string strName)
        {
            object obj;
            // The cast throws if objCadPart is not a PartDocument, so callers must pass the part
            // document itself.
            var doc = (PartDocument) objCadPart;
            switch (strName)
            {
                case var name when name == PartFeaturesALL.PlanesCI.Front.ToString():
                    {
                        obj = doc.RefPlanes.Item(3);
                        break;
                    }

                case var name when name == PartFeaturesALL.PlanesCI.Top.ToString():
                    {
                        obj = doc.RefPlanes.Item(1);
                        break;
                    }

                case var name when name == PartFeaturesALL.PlanesCI.Right.ToString():
                    {
                        obj = doc.RefPlanes.Item(2);
                        break;
                    }

                default:
                    {
                        obj = null;
                        break;
                    }
            }

            return obj;
        }

        /// <summary>
        /// Sets the revolution axis on the sketch, checks that the profile is closed, then adds
        /// either a full-turn revolved cutout on the existing model or a revolved protrusion that
        /// becomes the shared base model, and finally hides the sketch.
        /// </summary>
        private static object RevolveSketchCI(object objPartCAD, object objSketch, object Axis, double Degrees, string strName, bool mIsCut)
        {
            // Shows progress on the main form before any CAD call, so the status line names the
            // feature even when a later step fails.
            My.MyProject.Forms.frmDalnoNex.DrawStatusText("Revolving sketch: " + strName);
            object RevolveSketchCI;
            object objFeature = null;
            var objProfiles = new object[2];
            objProfiles[0] = RuntimeHelpers.GetObjectValue(objSketch);
            RefAxis miRAa;
            PartDocument doc;
            // Late-bound call that passes the axis under the named argument "lineforaxis". The
            // last array marks that argument for copy-back.
            miRAa = (RefAxis)NewLateBinding.LateGet(objSketch, null, "SetAxisOfRevolution", new object[] { Axis }, new[] { "lineforaxis" }, null, new[] { true });
            // End validates the sketch against the closed-profile rule. Any nonzero status is
            // treated as an open profile: the user is told, and nothing is built.
            if (Conversions.ToLong(NewLateBinding.LateGet(objSketch, null, "End", new object[] { SEconst.igClosed }, new[] { "ValidationCriteria" }, null, null)) != 0L)
            {
                MessageBox.Show("Profile for the revolved feature is not closed.", "DalnoNexSE", MessageBoxButtons.OK);
                RevolveSketchCI = null;
            }
            else
            {
                doc = (PartDocument)objPartCAD;
                if (mIsCut)
                {
                    // cut
                    if ((Default1.objBaseModel is null))
                    {
                        RevolveSketchCI = null;
                        return RevolveSketchCI;
                    }

                    // Revolves the sketch through 2π radians, one full turn, about the axis from
                    // the sketch.
                    object revolvedCutout = doc.Models.Item(1).RevolvedCutouts.AddFinite((Profile)objSketch, miRAa, (FeaturePropertyConstants)1, SEconst.igLineEnd, 2 * Math.PI);
                    try
                    {
                        // Naming is best effort. A rename failure is swallowed so that it does not
                        // undo the cutout already added.
                        NewLateBinding.LateSet(revolvedCutout, null, "Name", new object[] { strName }, null, null);
                        revolvedCutout = null;
                    }
                    catch (Exception e)
                    {
                        // SetProjectError followed at once by ClearProjectError records and then
                        // drops the exception in the VB Err state. Execution simply continues.
                        ProjectData.SetProjectError(e);
                        Exception er = e;
                        ProjectData.ClearProjectError();
                    }

                }
                else
                {
                    // protrusion
                    Array profileArray = objProfiles;
                    // The protrusion call receives a count of 1 and the array holding the sketch
                    // in its first slot. Its result replaces the shared base model that later
                    // cutouts and extrusions use.
                    Default1.objBaseModel = doc.Models.AddFiniteRevolvedProtrusion(1, ref profileArray, miRAa, (FeaturePropertyConstants)1, 2 * Math.PI, Missing.Value, Missing.Value);
                    RevolvedProtrusion mfRsProtrusion;
                    // The newest revolved protrusion is taken as the last item, at index Count, in
                    // the model's collection.
                    mfRsProtrusion = Default1.objBaseModel.RevolvedProtrusions.Item(Default1.objBaseModel.RevolvedProtrusions.Count);
                    try
                    {
                        mfRsProtrusion.Name = strName;
                        mfRsProtrusion = null;
                    }
                    catch (Exception e)
                    {
                        ProjectData.SetProjectError(e);
                        Exception er1 = e;
                        ProjectData.ClearProjectError();
                    }
                }

                try
                {
                    // Hides the source sketch after the feature exists. A failure here is ignored.
                    NewLateBinding.LateSet(objSketch, null, "Visible", new object[] { false }, null, null);
                }
                catch (Exception e)
                {
                    ProjectData.SetProjectError(e);
                    Exception er2 = e;
                    ProjectData.ClearProjectError();
                }

                RevolveSketchCI = objFeature;
            }

            return RevolveSketchCI;
        }

        /// <summary>
        /// Validates the sketch as closed, then builds a finite or through-all cutout, or a
        /// protrusion, names the new feature and hides its profile. It returns the feature, or null
        /// when the sketch is null, open, or the cut call fails.
        /// </summary>
        private static object ExtrudeSketchCI(object objPart, object objSketch, bool mIsCut, bool blnThroughAll, double dblDepth1, double dblDepth2, double mUnits, string strName, short intSESide)
        {
            My.MyProject.Forms.frmDalnoNex.DrawStatusText("Extruding sketch: " + strName);
            object ExtrudeSketchCI;
            object objFeature = null;
            if (objSketch is not null)
            {
                // Uses the same closed-profile check as the revolve path. A nonzero result stops
                // the method with a message box and a null result.
                if (Conversions.ToLong(NewLateBinding.LateGet(objSketch, null, "End", new object[] { SEconst.igClosed }, new[] { "ValidationCriteria" }, null, null)) != 0L)
                {
                    MessageBox.Show("Profile for the extruded protrusion feature is not closed.", "DalnoNexSE", MessageBoxButtons.OK);
                    ExtrudeSketchCI = null;
                    return ExtrudeSketchCI;
                }

                Profile mOProfile = (Profile)objSketch;
                if (mIsCut)
                {
                    // cut
                    if (!blnThroughAll)
                    {
                        try
                        {
                            // Total depth is both depths scaled to model units plus 1e-6. For
                            // example, 5 and 5 with mUnits 0.001 give 0.010001, a distance just
                            // over the plain sum.
                            double distance = (dblDepth1 + dblDepth2) * mUnits + 1e-6;
                            // The side constant comes straight from intSESide. If no base model
                            // exists yet, this line throws inside the try, and the method ends up
                            // returning null.
                            objFeature = Default1.objBaseModel.ExtrudedCutouts.AddFinite(mOProfile, (FeaturePropertyConstants)intSESide, (FeaturePropertyConstants)3, distance);
                        }
                        catch (Exception e)
                        {
                            ProjectData.SetProjectError(e);
                            Exception er = e;
                            ProjectData.ClearProjectError();
                        }
                    }
                    else
                    {
                        try
                        {
                            // A through-all cut ignores both depths and uses only the profile and
                            // the side.
                            objFeature = Default1.objBaseModel.ExtrudedCutouts.AddThroughAll(mOProfile, (FeaturePropertyConstants)intSESide, (FeaturePropertyConstants)6);
                        }
                        catch (Exception e)
                        {
                            ProjectData.SetProjectError(e);
                            Exception er1 = e;
                            ProjectData.ClearProjectError();
                        }
                    }
                }
                else
                {
                    // protrusion
                    double distance = (dblDepth1 + dblDepth2) * mUnits + 1e-6;
                    object[] objProfiles;
                    Array profileArray;
                    // The first protrusion creates the model. The shared base model is then read
                    // back as model item 1, so later cutouts have a body to act on.
                    if ((Default1.objBaseModel is null))
                    {
                        var doc = (PartDocument)objPart;
                        objProfiles = new object[2];
                        objProfiles[0] = RuntimeHelpers.GetObjectValue(objSketch);
                        profileArray = objProfiles;
                        objFeature = doc.Models.AddFiniteExtrudedProtrusion(1, ref profileArray, (FeaturePropertyConstants)3, distance, RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value));
                        Default1.objBaseModel = doc.Models.Item(1);
                    }
                    else
                    {
                        var doc = (PartDocument)objPart;
                        objProfiles = new object[2];
                        objProfiles[0] = RuntimeHelpers.GetObjectValue(objSketch);
                        profileArray = objProfiles;
                        // Equal depths give a single extrusion of the full summed distance with
                        // side constant 3, the same call the first protrusion uses.
                        if (dblDepth1 == dblDepth2)
                        {
                            objFeature = doc.Models.AddFiniteExtrudedProtrusion(1, ref profileArray, (FeaturePropertyConstants)3, distance, RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value));
                        }
                        else
                        {
                            // Unequal depths switch to side constant 2 and use only dblDepth1
                            // scaled, with no 1e-6 added. For example, depths 4 and 6 with mUnits
                            // 0.001 give 0.004.
                            distance = dblDepth1 * mUnits;
                            objFeature = doc.Models.AddFiniteExtrudedProtrusion(1, ref profileArray, (FeaturePropertyConstants)2, distance, RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value));
                        }
                    }
                }

                // Naming and hiding happen only for a created feature. Any failure in either step
                // is swallowed.
                if (objFeature is not null)
                {
                    try
                    {
                        NewLateBinding.LateSet(objFeature, null, "Name", new object[] { strName }, null, null);
                        mOProfile.Visible = false;
                    }
                    catch (Exception e)
                    {
                        ProjectData.SetProjectError(e);
                        Exception er2 = e;
                        ProjectData.ClearProjectError();
                    }
                }
            }

            ExtrudeSketchCI = objFeature;
            return ExtrudeSketchCI;
        }

        /// <summary>
        /// Creates a new profile on reference plane 3, draws a circular 2D pattern about the origin
        /// with PDforSEinUnits as the radius argument, intTeeth as the count and dblSpacing, and
        /// then patterns the first feature in colFeatures on model 1.
        /// </summary>
        private static object PatternCircularCI(object objCAD, object objPart, string strFeature, Collection colFeatures, string strAxis, object objAxis, short intTeeth, short intTeethGoNoGoSector, double dblSpacing, string strName, bool blnGeoPattern, double PDforSEinUnits)
        {
            My.MyProject.Forms.frmDalnoNex.DrawStatusText("Creating pattern: " + strName);
            object PatternCircular;
            object Profiles;
            object[] objProfiles;
            // Chains ProfileSets, Add and Profiles to get the profile collection of a fresh
            // profile set, so the pattern sketch is separate from earlier sketches.
            Profiles = NewLateBinding.LateGet(NewLateBinding.LateGet(NewLateBinding.LateGet(objPart, null, "ProfileSets", new object[0], null, null, null), null, "Add", new object[0], null, null, null), null, "Profiles", new object[0], null, null, null);
            {
                // Plane 3 is the plane that GetPlaneObjectByName returns for Front.
                var patternProfile = (Profile)NewLateBinding.LateGet(Profiles, null, "Add", new object[] { NewLateBinding.LateGet(objPart, null, "RefPlanes", new object[] { 3 }, null, null, null) }, null, null, null);
                patternProfile.CircularPatterns2d.AddByArc(0d, 0d, 0d, PDforSEinUnits, dblSpacing, (Geom2dOrientationConstants)0, (PatternOffsetTypeConstants)2, intTeeth, dblSpacing);
                objProfiles = new object[1];
                // colFeatures is a VB Collection, so index 1 is its first element. Only that
                // feature is patterned.
                objProfiles[0] = RuntimeHelpers.GetObjectValue(colFeatures[1]);
                {
                    var partModel = (Model)NewLateBinding.LateGet(objPart, null, "Models", new object[] { 1 }, null, null, null);
                    try
                    {
                        Pattern objPattern;
                        Array profileArray = objProfiles;
                        // Any failure while adding or naming the pattern is caught, and the method
                        // returns null instead.
                        objPattern = partModel.Patterns.Add(1, ref profileArray, patternProfile, (PatternTypeConstants)0);
                        objPattern.Name = strName;
                        PatternCircular = objPattern;
                    }
                    catch (Exception e)
                    {
                        ProjectData.SetProjectError(e);
                        Exception er = e;
                        ProjectData.ClearProjectError();
                        PatternCircular = null;
                    }
                }
            }

            return PatternCircular;
        }

        private static object MirrorCI(object objCAD, object objPart, string strFeature, PartFeaturesALL.PlanesCI Plane, string strName)
        {
            object Mirror = default;
            return Mirror;
        }

        /// <summary>
        /// Works like the circular pattern but draws a one-row rectangular 2D pattern with intTeeth
        /// occurrences at dblSpacing on plane 3, then patterns the first feature of colFeatures on
        /// model 1.
        /// </summary>
        private static object PatternLinearCI(object objCAD, object objPart, string strFeature, Collection colFeatures, string strAxis, object objAxis, short intTeeth, double dblSpacing, string strName)
        {
            My.MyProject.Forms.frmDalnoNex.DrawStatusText("Creating pattern: " + strName);
            object PatternLinear;
            object Profiles;
            object[] objProfiles;
            Pattern objFeature = null;
            Profiles = NewLateBinding.LateGet(NewLateBinding.LateGet(NewLateBinding.LateGet(objPart, null, "ProfileSets", new object[0], null, null, null), null, "Add", new object[0], null, null, null), null, "Profiles", new object[0], null, null, null);
            {
                var patternProfile = (Profile)NewLateBinding.LateGet(Profiles, null, "Add", new object[] { NewLateBinding.LateGet(objPart, null, "RefPlanes", new object[] { 3 }, null, null, null) }, null, null, null);
                // The overall length argument is dblSpacing * intTeeth. For example, 10
                // occurrences at 0.002 give 0.02, and π is passed as the angle argument.
                patternProfile.RectangularPatterns2d.Add(0d, 0d, 0.01d, dblSpacing * intTeeth, Math.PI, (PatternOffsetTypeConstants)1, 1, intTeeth, 0d, dblSpacing, RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value), RuntimeHelpers.GetObjectValue(Missing.Value));
                objProfiles = new object[2];
                objProfiles[0] = RuntimeHelpers.GetObjectValue(colFeatures[1]);
                var modelPatterns = ((Model)NewLateBinding.LateGet(objPart, null, "Models", new object[] { 1 }, null, null, null)).Patterns;
                {
                    Array profileArray = objProfiles;
                    // This call has no try/catch, so a failure here reaches the caller. A name is
                    // set only when a pattern object comes back.
                    objFeature = modelPatterns.Add(1, ref profileArray, patternProfile, (PatternTypeConstants)0);
                    if (objFeature is not null)
                    {
                        objFeature.Name = strName;
                    }
                }
            }

            PatternLinear = objFeature;
            return PatternLinear;
        }

        private static object CreateEllipseCI(object Part, object objBaseSketch, double A, double B, double mUnits, bool Construction)
        {
            return null;
        }

        /// <summary>
        /// Adds one 2D line to the sketch between the scaled start and end points and passes it to
        /// ConstructionCI with the Construction flag. A null sketch gives null.
        /// </summary>
        private static object CreateLineCI(object Part, object objBaseSketch, double Xs, double Ys, double Zs,
        object objStartPoint, double Xe, double Ye, double Ze,
        object objEndPoint, double mUnits, bool Construction)
        {
            object CreateLineCI;
            if (objBaseSketch is null)
            {
                CreateLineCI = null;
            }
            else
            {
                object mLStandardLine;
                // Only X and Y are used, each multiplied by mUnits, so Xs 10 with mUnits 0.001
                // becomes 0.01. The Z values and the point objects play no part in the line.
                mLStandardLine = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(NewLateBinding.LateGet(objBaseSketch, null, "Lines2d", new object[0], null, null, null), null, "AddBy2Points", new object[] { Xs * mUnits, Ys * mUnits, Xe * mUnits, Ye * mUnits }, null, null, null));
                ConstructionCI(RuntimeHelpers.GetObjectValue(mLStandardLine), Construction);
                CreateLineCI = mLStandardLine;
            }

            return CreateLineCI;
        }

        public static object CreateSeriesofLines(object objCadPart, object objSketch, double[] myArray, double mUnits, bool Construction, bool Fixed, float RotateRad)
        {
            return null;
        }

        public static object CreateSeriesofArcs(object objCadPart, object objSketch, double[] myArray, double mUnits, bool Construction, bool Fixed, float RotateRad)
        {
            return null;
        }
    }
}
