using System;
using System.Data;
using System.IO;
using System.Linq;
using Xunit;

// The main window is one per program (static ME and application path): its tests run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace MelnoNix.Tests
{
    public class OptionsTests
    {
        [Fact]
        public void FirstStartWritesTheDefaultsAndLaterStartsReadThemBack()
        {
            string dir = Path.Combine(Path.GetTempPath(), "melnonix-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(dir);
            string saved = ProESTMDI.strApplicationPath;
            ProESTMDI.strApplicationPath = dir;
            try
            {
                string[] counts;
                using (var first = new ProESTMDI())
                {
                    Assert.True(File.Exists(dir + "PERDefaults.dat"));
                    DBOptions o = first.dsReBarOptions;
                    Assert.Equal(415.0, o.General[0].GrdSteel);
                    Assert.Equal(3, first.dsDefaults.Options[0].Decimals);
                    Assert.Equal(0, first.dsbuildingDBase.FD.Count);
                    counts = o.Tables.Cast<DataTable>().Select(t => t.TableName + t.Rows.Count).ToArray();
                    o.General[0].GrdSteel = 500;
                    ProESTMDI.PERSerialize(dir + "PERDefaults.dat", o);
                }
                using (var second = new ProESTMDI())
                {
                    DBOptions o = second.dsReBarOptions;
                    Assert.Equal(500.0, o.General[0].GrdSteel);
                    Assert.Equal(counts, o.Tables.Cast<DataTable>().Select(t => t.TableName + t.Rows.Count).ToArray());
                    Assert.Equal("H", o.RebarShapes.FindByCode(0).GetLugsRows()[0].Offset);
                    Assert.Equal(45.0, o.SlabDefaults[1].MSA);
                }
            }
            finally
            {
                ProESTMDI.strApplicationPath = saved;
                Directory.Delete(dir, true);
            }
        }
    }
}
