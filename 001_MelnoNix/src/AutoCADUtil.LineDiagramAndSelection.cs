/*
 * Turns the active AutoCAD drawing into a rebar line diagram through COM automation, and holds the
 * selection helpers it uses. Each CreateLineDiagramFile overload saves the drawing under a new
 * name and opens every layer. It then erases each entity that is not an LWPolyline, Line, Arc or
 * Circle, and keeps only a chosen subset of those by removing them from a whole-drawing set and
 * erasing what is left. The DWG overload keeps what crosses a given rectangle and ends with a
 * scale factor the user types; the DXF overload keeps the whole drawing at scale 1. Every
 * selection helper deletes any set of the same name before adding a new one, since
 * SelectionSets.Add refuses a name already in use.
 */
using System;
using System.IO;
using System.Data.SqlClient;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using System.Windows.Forms;
namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Saves the active drawing as a DWG copy and asks the user to measure a known distance. It
        /// then clears the off, frozen and locked state of all layers, keeps only the LWPolylines,
        /// Lines, Arcs and Circles that cross the rectangle between the two corner points, and
        /// finally scales everything about the origin by a factor the user enters. The save comes
        /// before any erasing, so the deletions change the copy rather than the file the drawing
        /// was opened from.
        /// </summary>
        public static void CreateLineDiagramFile(ref IAcadApplication objACAD, ref object TopLeftPoint, ref object BottomRightPoint)
        {
            String nfilePath;
            Double ReturnValue = 0;
            Double[] TopPointAsDouble = new Double[3];
            bool ToFind = true;
            int i;
            int totalEntities;
            AcadEntity[] EntityArray = null;
            try
            {
                // Options[0] must exist; with an empty options table this indexer throws before
                // anything is saved.
                DBOptions.OptionsRow optRow = ProESTMDI.ME.dsReBarOptions.Options[0];
                Double vd_scaleFactorDefault = optRow.Scale_Default;
                // The suffix is stripped first, so reopening an existing diagram does not give
                // "_ReBarLineDiagram_ReBarLineDiagram.dwg". The extension is dropped whatever its
                // case and "_ReBarLineDiagram.dwg" is always added.
                nfilePath = objACAD.ActiveDocument.Path + @"\" + System.IO.Path.GetFileNameWithoutExtension(objACAD.ActiveDocument.Name).Replace("_ReBarLineDiagram", "") + "_ReBarLineDiagram.dwg";
                try
                {
                    // After SaveAs the active document is the file at nfilePath, so every later
                    // erase and the final scale change the diagram copy. ac2000_dwg writes the
                    // AutoCAD 2000 DWG format.
                    objACAD.ActiveDocument.SaveAs(nfilePath, AcSaveAsType.ac2000_dwg);

                    string ext0 = "";
                    try
                    {
                        ext0 = System.IO.Path.GetExtension(ProESTMDI.ME.SavePath.Replace(".pec", ".dwg"));
                    }
                    catch { }
                    try
                    {
                        string exFit3 = "0KB";
                        System.IO.FileInfo fInfo = new FileInfo(ProESTMDI.ME.SavePath.Replace(".pec", ".dwg"));
                        long numBytes = fInfo.Length;
                        long numKB = fInfo.Length / 1024;
                        exFit3 = numKB.ToString() + "KB";
                    }
                    catch { }

                }
                catch { throw; }
                // Repeats until GetDistance returns a non-zero length; picking the same point
                // twice gives 0 and prompts again. The measured value is only shown later in the
                // scale prompt; e.g. a known 5 m bar measuring 5000 units suggests a factor of
                // 0.001.
                do
                {
                    ReturnValue = 0;
                    PEWizard.iMsgBox("Pickup two end points to find out present scale of the drawing.");
                    ReturnValue = Program.objACAD.ActiveDocument.Utility.GetDistance(System.Reflection.Missing.Value, "Pickup two end points to find out present scale of the drawing");

                    if (ReturnValue == 0)
                    {
                        PEWizard.iMsgBox("Selected Distance is not correct, pick up correct one.");
                    }
                    else
                        ToFind = false;
                } while (ToFind);

                // Entities on locked layers cannot be erased or scaled, and those on off or frozen
                // layers are not shown for on-screen picks, so every layer is opened before any
                // selection is made.
                foreach (AcadLayer items in objACAD.ActiveDocument.Layers)
                {
                    if (!items.LayerOn)
                        items.LayerOn = true;
                    if (items.Freeze)
                        items.Freeze = false;
                    if (items.Lock)
                        items.Lock = false;
                }

                // Window and crossing selections only find objects shown in the current view, so
                // the view is zoomed out to the whole drawing first.
                Program.objACAD.ZoomAll();
                try
                {
                    // SelectionSets.Add fails if the name is already taken, so a leftover SELALL
                    // is removed; the empty catch covers the case where none exists.
                    Program.objACAD.ActiveDocument.SelectionSets.Item("SELALL").Delete();
                }
                catch { }
                GetAcadStatus(ref objACAD);
                AcadSelectionSet cSelSet;
                cSelSet = Program.objACAD.ActiveDocument.SelectionSets.Add("SELALL");
                // Group code -4 marks a filter operator and 0 matches the entity type. The twelve
                // pairs form four <NOT ... NOT> groups, which AutoCAD joins with AND, so the set
                // gets every entity that is none of the four types.
                short[] shtypeArray1 = new short[12] {-4, 0, -4, 
             -4, 0, -4, 
             -4, 0, -4, 
             -4, 0, -4};

                object[] varValueArray1 = new object[12] {"<NOT", "LWPolyline", "NOT>", 
             "<NOT", "Line", "NOT>", 
             "<NOT", "Arc", "NOT>", 
             "<NOT", "Circle", "NOT>"};
                // acSelectionSetAll takes no corner points, which is why Type.Missing fills both
                // of them.
                cSelSet.Select(AcSelect.acSelectionSetAll, Type.Missing, Type.Missing,
                  shtypeArray1, varValueArray1);
                GC.Collect();
                try
                {
                    // Erase removes the whole set in one call. If it throws, each entity is
                    // deleted on its own so that one failure does not stop the rest; failures are
                    // dropped silently here.
                    try
                    {
                        cSelSet.Erase();
                        GC.Collect();
                    }
                    catch
                    {
                        GC.Collect();
                        foreach (AcadEntity item in cSelSet)
                        {
                            try
                            {
                                item.Delete();
                                GC.Collect();
                            }
                            catch (Exception EX)
                            {
                            }
                        }



                    }

                }
                catch { }
                GetAcadStatus(ref objACAD);
                // Selects every entity still in the drawing into SELALL, with no filter. This set
                // is trimmed below to just the shapes that should be thrown away.
                cSelSet.Select(AcSelect.acSelectionSetAll, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value);

                // One <OR ... OR> group: an entity passes if it is any one of the four kept types.
                shtypeArray1 = new short[6]
                {
                    -4, 0, 0, 0, 0,
                    -4
                };
                varValueArray1 = new object[6]
                {
                    "<OR", "LWPolyline", "Line", "Arc", "Circle",
                    "OR>"
                };

                AcadSelectionSet ss2 = null;

                // Puts the kept-type shapes that cross the rectangle into the separate set SELSET;
                // these are the shapes that survive.
                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref ss2, "SELSET", shtypeArray1, varValueArray1, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);
                totalEntities = ss2.Count - 1;

                // Copied into a plain array because RemoveItems takes an array of entities rather
                // than a selection set.
                EntityArray = new AcadEntity[ss2.Count];

                for (i = 0; i < ss2.Count; i++)
                {
                    EntityArray[i] = ss2.Item(i);
                }
                // With layer 0 current, no other layer is held back from the later PurgeAll by
                // being the current one.
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("0");
                GC.Collect();
                try
                {
                    // Once the kept shapes are taken out, SELALL holds only the kept-type shapes
                    // outside the rectangle. E.g. 40 entities left after the first erase with 12
                    // crossing the rectangle leaves 28 to erase.
                    cSelSet.RemoveItems(EntityArray);
                }
                catch { }
                GC.Collect();

                try
                {
                    // Same erase-then-delete-one-by-one pattern as above, except that each failed
                    // delete is shown in a message box.
                    try
                    {
                        cSelSet.Erase();
                        GC.Collect();
                    }
                    catch
                    {
                        GC.Collect();
                        foreach (AcadEntity item in cSelSet)
                        {
                            try
                            {
                                item.Delete();
                                GC.Collect();
                            }
                            catch (Exception EX)
                            {
                                MessageBox.Show(EX.Message);
                            }
                        }



                    }

                }
                catch { }

                // bAgainCheck starts false, so Cancel on the first prompt ends the loop with no
                // scaling. OK with text that does not parse sets it true, and continue jumps to
                // the while test, which shows the box again. After that the flag stays true even
                // on a later Cancel, so the box keeps coming back until a number is entered.
                bool bAgainCheck = false;
                do
                {
                    // The box is prefilled with the Scale_Default option and shows the measured
                    // distance to three decimals, e.g. 5000.000.
                    InputBoxResult InputBoxResultValue = InputBox.Show("1.The measurement between the  two end points clicked by you is " + ReturnValue.ToString("#0.000") + " drawing units. \n \n 2.Enter a suitable SCALE FACTOR to bring the drawing to metric units (Meters).", MelnoNix.Program.Version, vd_scaleFactorDefault.ToString());
                    if (InputBoxResultValue.ReturnCode == DialogResult.OK)
                    {
                        bAgainCheck = true;
                        Double vd_scaleFactor;
                        // TryParse reads the text with the current culture's number format.
                        if (!Double.TryParse(InputBoxResultValue.Text, out vd_scaleFactor))
                            continue;

                        try
                        {
                            // The string is fed to the command line: ALL selects every entity, the
                            // extra space ends the selection, 0,0,0 is the base point and the
                            // trailing space enters the factor. The factor is written with the
                            // invariant culture so its decimal mark is always '.'; e.g. 0.001
                            // turns a 5000-unit bar into 5 units. Failures are ignored.
                            objACAD.ActiveDocument.SendCommand("SCALE ALL  0,0,0 " + vd_scaleFactor.ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");

                        }
                        catch
                        { }

                        bAgainCheck = false;
                    }

                } while (bAgainCheck);
                // Purges unused definitions left behind by the erasing, then regenerates and zooms
                // so the scaled diagram fills the view before AutoCAD is shown.
                objACAD.ActiveDocument.PurgeAll();
                objACAD.ActiveDocument.Regen(AcRegenType.acActiveViewport);
                objACAD.ZoomAll();
                objACAD.ActiveDocument.Application.Visible = true;
            }
            catch (Exception EX)
            {
                throw EX;
            }
            finally
            {
            }

        }

        /// <summary>
        /// Does the same clean-up as the DWG overload, but writes a DXF copy and asks the user
        /// nothing. Nothing is measured and the view is not zoomed. The selection uses
        /// acSelectionSetAll, so every kept-type entity in the drawing survives, and the final
        /// SCALE uses a factor of 1, which leaves sizes unchanged.
        /// </summary>
        public static void CreateLineDiagramFile(ref IAcadApplication objACAD)
        {

            String nfilePath;
            Double ReturnValue = 0;
            Double[] TopPointAsDouble = new Double[3];
            bool ToFind = true;
            int i;
            int totalEntities;
            AcadEntity[] EntityArray = null;
            try
            {
                DBOptions.OptionsRow optRow = ProESTMDI.ME.dsReBarOptions.Options[0];
                Double vd_scaleFactorDefault = optRow.Scale_Default;
                // The same stripping as the DWG overload, but the copy always ends in
                // "_ReBarLineDiagram.dxf", whatever the source extension.
                nfilePath = objACAD.ActiveDocument.Path + @"\" + System.IO.Path.GetFileNameWithoutExtension(objACAD.ActiveDocument.Name).Replace("_ReBarLineDiagram", "") + "_ReBarLineDiagram.dxf";
                try
                {
                    // acR12_dxf writes Release 12 DXF. The active document becomes this file, so
                    // later changes apply to it.
                    objACAD.ActiveDocument.SaveAs(nfilePath, AcSaveAsType.acR12_dxf);

                    string ext0 = "";
                    try
                    {
                        ext0 = System.IO.Path.GetExtension(ProESTMDI.ME.SavePath.Replace(".pec", ".dxf"));
                    }
                    catch { }
                    try
                    {
                        string exFit3 = "0KB";
                        System.IO.FileInfo fInfo = new FileInfo(ProESTMDI.ME.SavePath.Replace(".pec", ".dxf"));
                        long numBytes = fInfo.Length;
                        long numKB = fInfo.Length / 1024;
                        exFit3 = numKB.ToString() + "KB";
                    }
                    catch { }

                }
                catch { throw; }
                foreach (AcadLayer items in objACAD.ActiveDocument.Layers)
                {
                    if (!items.LayerOn)
                        items.LayerOn = true;
                    if (items.Freeze)
                        items.Freeze = false;
                    if (items.Lock)
                        items.Lock = false;
                }
                try
                {
                    Program.objACAD.ActiveDocument.SelectionSets.Item("SELALL").Delete();
                }
                catch { }

                GetAcadStatus(ref objACAD);
                AcadSelectionSet cSelSet;
                cSelSet = Program.objACAD.ActiveDocument.SelectionSets.Add("SELALL");
                short[] shtypeArray1 = new short[12] {-4, 0, -4, 
             -4, 0, -4, 
             -4, 0, -4, 
             -4, 0, -4};

                object[] varValueArray1 = new object[12] {"<NOT", "LWPolyline", "NOT>", 
             "<NOT", "Line", "NOT>", 
             "<NOT", "Arc", "NOT>", 
             "<NOT", "Circle", "NOT>"};
                cSelSet.Select(AcSelect.acSelectionSetAll, Type.Missing, Type.Missing,
                  shtypeArray1, varValueArray1);
                GC.Collect();
                try
                {
                    try
                    {
                        cSelSet.Erase();
                        GC.Collect();
                    }
                    catch
                    {
                        GC.Collect();
                        foreach (AcadEntity item in cSelSet)
                        {
                            try
                            {
                                item.Delete();
                                GC.Collect();
                            }
                            catch (Exception EX)
                            {
                            }
                        }
                    }

                }
                catch { }
                GetAcadStatus(ref objACAD);
                cSelSet.Select(AcSelect.acSelectionSetAll, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value);

                shtypeArray1 = new short[6]
                {
                    -4, 0, 0, 0, 0,
                    -4
                };
                varValueArray1 = new object[6]
                {
                    "<OR", "LWPolyline", "Line", "Arc", "Circle",
                    "OR>"
                };

                AcadSelectionSet ss2 = null;

                // With acSelectionSetAll no corners are needed, so every remaining entity lands in
                // SELSET, and the second erase below finds SELALL emptied by RemoveItems. That
                // overload swallows its own errors, so if it fails ss2 can still be null and the
                // Count below throws.
                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref ss2, "SELSET", shtypeArray1, varValueArray1, AcSelect.acSelectionSetAll);
                totalEntities = ss2.Count - 1;

                EntityArray = new AcadEntity[ss2.Count];

                for (i = 0; i < ss2.Count; i++)
                {
                    EntityArray[i] = ss2.Item(i);
                }
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("0");
                GC.Collect();
                try
                {
                    cSelSet.RemoveItems(EntityArray);
                }
                catch { }
                GC.Collect();

                try
                {
                    try
                    {
                        cSelSet.Erase();
                        GC.Collect();
                    }
                    catch
                    {
                        GC.Collect();
                        foreach (AcadEntity item in cSelSet)
                        {
                            try
                            {
                                item.Delete();
                                GC.Collect();
                            }
                            catch (Exception EX)
                            {
                                MessageBox.Show(EX.Message);
                            }
                        }
                    }

                }
                catch { }
                try
                {
                    objACAD.Visible = false;
                    // Uses the same ALL-selection and 0,0,0 base point sequence as the DWG
                    // overload, with the factor fixed at 1.
                    objACAD.ActiveDocument.SendCommand("SCALE ALL  0,0,0 " + 1 + " ");
                    objACAD.Visible = false;
                }
                catch
                { }
                objACAD.ActiveDocument.PurgeAll();
            }
            catch (Exception EX)
            {
                throw EX;
            }
            finally
            {
            }

        }

        /// <summary>
        /// Runs a single-type crossing selection into the set SELSET and fills both ref arrays with
        /// the same entities in the same order, one typed as object and one as AcadEntity.
        /// FilterData is an entity type name matched through group code 0. Any earlier set named
        /// SELSET is replaced.
        /// </summary>
        public static void GetOnScreenObj(ref IAcadApplication objACAD, ref AcadSelectionSet SelSet, string FilterData, ref object[] EntitiesAsObjArray, ref AcadEntity[] EntitiesAsAcadEntityArray, object TopLeftPoint, object BottomRightPoint)
        {
            int i;
            try
            {
                SelectEntitiesOnScreen(ref objACAD, ref SelSet, "SELSET", FilterData, TopLeftPoint, BottomRightPoint);

                EntitiesAsObjArray = new object[SelSet.Count];
                EntitiesAsAcadEntityArray = new AcadEntity[SelSet.Count];
                for (i = 0; i < SelSet.Count; i++)
                {
                    EntitiesAsObjArray[i] = SelSet.Item(i);
                    EntitiesAsAcadEntityArray[i] = SelSet.Item(i);
                }
            }
            catch (Exception EX)
            {
                throw EX;
            }
        }

        /// <summary>
        /// Builds a one-entry filter where group code 0 matches FilterName as an entity type,
        /// replaces any set of the same name, and selects by crossing between the two corners. The
        /// corners are passed to Select with BRPoint first and TLPoint second.
        /// </summary>
        public static void SelectEntitiesOnScreen(ref IAcadApplication objACAD, ref AcadSelectionSet SelSet, string SelectionSetName, string FilterName, object TLPoint, object BRPoint)
        {
            try
            {
                //We cannot pass nulls to the Select method below so use the variables and assign each of them below
                object shtypeArray = null;
                object varValueArray = null;

                //Set the short type and the value variable
                short[] shtypeArray1 = new short[1] { 0 };
                object[] varValueArray1 = new object[1] { FilterName };

                shtypeArray = shtypeArray1;
               
                varValueArray = varValueArray1;

                try
                {
                    objACAD.ActiveDocument.SelectionSets.Item(SelectionSetName).Delete();
                }
                catch { }


                SelSet = objACAD.ActiveDocument.SelectionSets.Add(SelectionSetName);
                Top_View(ref objACAD);
                SelSet.Select(AcSelect.acSelectionSetCrossing, BRPoint, TLPoint, shtypeArray, varValueArray);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Selects with any mode that takes two corner points, such as window or crossing, using
        /// paired filter arrays. Index k of FilterType gives the group code for index k of
        /// FilterData, so the two arrays must be the same length. Top_View runs before the old set
        /// is dropped, and errors are rethrown to the caller.
        /// </summary>
        public static void SelectEntitiesOnScreen_MultipleFilter(ref IAcadApplication objACAD, ref AcadSelectionSet SelSet, string SelectionSetName, short[] FilterType, object[] FilterData, object TopLeftPoint, object BottomRightPoint, AcSelect AcadSelectionType)
        {
            try
            {
                Top_View(ref objACAD);

                try
                {
                    objACAD.ActiveDocument.SelectionSets.Item(SelectionSetName).Delete();

                }
                catch { }

                SelSet = objACAD.ActiveDocument.SelectionSets.Add(SelectionSetName);

                object shtype = null;
                object varValue = null;

                shtype = FilterType;
                varValue = FilterData;

                SelSet.Select(AcadSelectionType, TopLeftPoint, BottomRightPoint, shtype, varValue);

                
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// For modes that need no points, such as acSelectionSetAll; both points are passed as
        /// Missing. Unlike the overload with corners, this one catches every exception, so the
        /// caller gets no signal of failure. If Add fails, SelSet keeps the value it came in with.
        /// </summary>
        public static void SelectEntitiesOnScreen_MultipleFilter(ref IAcadApplication objACAD, ref AcadSelectionSet SelSet, string SelectionSetName, short[] FilterType, object[] FilterData, AcSelect AcadSelectionType)
        {
            try
            {
                //delete any previous SS
                try
                {
                    objACAD.ActiveDocument.SelectionSets.Item(SelectionSetName).Delete();
                }
                catch { }

                SelSet = objACAD.ActiveDocument.SelectionSets.Add(SelectionSetName);

                object shtype = null;
                object varValue = null;

                //Set the short type and the value variable
                shtype = FilterType;

                varValue = FilterData;

                SelSet.Select(AcadSelectionType, System.Reflection.Missing.Value, System.Reflection.Missing.Value, shtype, varValue);

                
            }
            catch
            {
            }
        }

        /// <summary>
        /// Selects within a region taken from objEntity. Window and crossing modes pass the
        /// entity's bounding box corners, the minimum and maximum points from GetBoundingBox, to
        /// the eight-argument overload. Polygon modes use the entity's own vertices, so objEntity
        /// must be a lightweight polyline; for any other entity Crossing stays null. Fence,
        /// Previous, Last and All select nothing and leave SelSet as passed in.
        /// </summary>
        public static void SelectEntitiesOnScreen_MultipleFilter(ref IAcadApplication objACAD, ref AcadSelectionSet SelSet, string SelectionSetName, AcadEntity objEntity, short[] FilterType, object[] FilterData, AcSelect AcadSelectionType)
        {
            try
            {
                object TopLeftPoint = null;
                object BottomRightPoint = null;

                objEntity.GetBoundingBox(out TopLeftPoint, out BottomRightPoint);
                Double[] Crossing = null;
                Double[] CrossingTmpArray = null;
                AcadLWPolyline NewLineType = null;
                int j = 0;
                if (objEntity.ObjectName == "AcDbPolyline")
                {
                    NewLineType = (AcadLWPolyline)objEntity;
                    CrossingTmpArray = (double[])NewLineType.Coordinates;
                    // Coordinates is a flat x,y list; each pair becomes an x,y,0 triple for
                    // SelectByPolygon. For [0,0, 10,0, 10,5], which has 6 values, the new array
                    // has 3*6/2 = 9: [0,0,0, 10,0,0, 10,5,0].
                    Crossing = new double[3 * CrossingTmpArray.Length / 2];
                    for (int i = 0; i < CrossingTmpArray.Length; )
                    {
                        Crossing[j] = CrossingTmpArray[i];
                        Crossing[j + 1] = CrossingTmpArray[i + 1];
                        Crossing[j + 2] = (double)0.0;

                        j += 3;
                        i += 2;

                    }
                }

                Top_View(ref objACAD);
                switch (AcadSelectionType)
                {
                    case AcSelect.acSelectionSetWindow:
                        SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref SelSet, SelectionSetName, FilterType, FilterData, TopLeftPoint, BottomRightPoint, AcadSelectionType);
                        break;
                    case AcSelect.acSelectionSetCrossing:
                        SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref SelSet, SelectionSetName, FilterType, FilterData, TopLeftPoint, BottomRightPoint, AcadSelectionType);
                        break;
                    case AcSelect.acSelectionSetFence:

                        break;
                    case AcSelect.acSelectionSetPrevious:

                        break;
                    case AcSelect.acSelectionSetLast:

                        break;

                    case AcSelect.acSelectionSetAll:

                        break;
                    case AcSelect.acSelectionSetWindowPolygon:

                        // The polygon modes do not go through the corner overload, so the old set
                        // is dropped and a new one added here.
                        try
                        {
                            objACAD.ActiveDocument.SelectionSets.Item(SelectionSetName).Delete();

                        }
                        catch { }

                        SelSet = objACAD.ActiveDocument.SelectionSets.Add(SelectionSetName);

                        TopLeftPoint = Crossing;
                        SelSet.SelectByPolygon(AcadSelectionType, TopLeftPoint, FilterType, FilterData);
                        break;

                    case AcSelect.acSelectionSetCrossingPolygon:
                        try
                        {
                            objACAD.ActiveDocument.SelectionSets.Item(SelectionSetName).Delete();

                        }
                        catch { }

                        SelSet = objACAD.ActiveDocument.SelectionSets.Add(SelectionSetName);
                        SelSet.SelectByPolygon(AcadSelectionType, Crossing, FilterType, FilterData);
                        break;

                }
            }

            catch (Exception ex)
            {
                throw ex;

            }
            finally
            {
            }
        }

        /// <summary>
        /// Flips a line that points leftward, changing acLine in place. The test is true for angles
        /// above π/2 up to and including 3π/2, so a line pointing straight up is kept and one
        /// pointing straight down is turned. The midpoint is the start plus half the length along
        /// the angle; e.g. start (0,0,0), length 10 and angle π give cos π = -1, so the midpoint is
        /// (-5,0,0). The line is rotated about that point by AutoCADUtil.PI, which keeps the
        /// midpoint in place.
        /// </summary>
        public static void SetLineVertexToLeftToRight(ref AcadLine acLine)
        {
            try
            {
                double[] TopPoint = null;
                double[] BottomPoint = new double[3];
                if (!(acLine.Angle <= (Math.PI / 2) || acLine.Angle > 1.5 * Math.PI))
                {
                    TopPoint = (double[])acLine.StartPoint;
                    BottomPoint[0] = TopPoint[0] + (acLine.Length / 2 * Math.Cos(acLine.Angle));
                    BottomPoint[1] = TopPoint[1] + (acLine.Length / 2 * Math.Sin(acLine.Angle));
                    BottomPoint[2] = TopPoint[2];
                    acLine.Rotate(BottomPoint, MelnoNix.AutoCADUtil.PI);
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
