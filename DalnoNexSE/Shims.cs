// What CadRoutines.cs needs from around it to compile in this library: the pieces of the VB program it names that
// C# cannot reach (My.Forms, the Friend module Default1) and the one routine it calls that the file does not hold.
global using PartFeaturesALL = DalleRia.PartFeaturesALL;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace DalnoNexSE
{
    // Stands in for the Solid Edge part of DalleRia's Default1 (a Friend module of the program): the base model.
    internal static partial class Default1
    {
        public static SolidEdgePart.Model objBaseModel;
    }

    internal static partial class CadRoutines
    {
        // Stands in for the missing Solid Edge ConstructionCI: turns a new 2D element into construction geometry.
        private static void ConstructionCI(object Line, bool IsConstruction)
        {
            if (Line is null)
            {
                return;
            }

            // As in DraviRix's and DalleRia's ConstructionCI, only ever makes construction geometry, never back. Solid Edge
            // toggles it on the element's profile (element -> its Lines2d collection -> the Profile); the elements
            // passed here are just made, so they are still normal geometry.
            if (IsConstruction)
            {
                object objProfile = NewLateBinding.LateGet(NewLateBinding.LateGet(Line, null, "Parent", new object[0], null, null, null), null, "Parent", new object[0], null, null, null);
                NewLateBinding.LateCall(objProfile, null, "ToggleConstruction", new object[] { Line }, new[] { "pGraphicObject" }, null, null, true);
            }
        }
    }
}

namespace DalnoNexSE.My
{
    // Stands in for the VB My.MyProject.Forms of the program (Friend there): the main window shown by the program
    // (null while none is open; unlike My.Forms it makes no new window).
    internal static class MyProject
    {
        internal static class Forms
        {
            internal static DalleRia.frmDalnoNex frmDalnoNex
            {
                get
                {
                    foreach (Form objForm in Application.OpenForms)
                    {
                        if (objForm is DalleRia.frmDalnoNex objMain)
                        {
                            return objMain;
                        }
                    }

                    return null;
                }
            }
        }
    }
}
