namespace MelnoNix
{
    /// <summary>
    /// Dead loads of IS 875 (Part 1): unit weights of building materials, weights of building
    /// parts and components, and unit weights of stored materials. The DLoad given picks the
    /// table of source\DeadLoads.DBF.
    /// </summary>
    public class DeadLoadsDetalis : LoadTablesDialog
    {
        public enum DLoad { BuildingMaterials, BuildingPartsComponents, StoreMiscMaterials }

        public DeadLoadsDetalis(DLoad load)
        {
            this.Name = "DeadLoadsDetalis";
            string[] titles = { "Unit Weights of Building Materials", "Weights of Building Parts and Components", "Unit Weights of Stored Materials" };
            ShowTable("DeadLoads.DBF", load.ToString(), titles[(int)load]);
        }
    }
}
