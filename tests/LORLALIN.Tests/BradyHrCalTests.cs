using System.IO;
using LORLALIN;
using Xunit;

namespace LORLALIN.Tests
{
    public class BradyHrCalTests
    {
        [Fact]
        public void CountsPanelAndStructureTerminationsPerSectionOnAcceptedPages()
        {
            // The calculator reads c:\fo\<FO>\<item>\Wirelabels.dat, upper-cased; on Linux that is
            // one file of that literal name in the working directory.
            File.WriteAllLines(@"C:\FO\00400000\13-D0T-RCU\WIRELABELS.DAT", new[] {
                "01 21 -",
                "10 01A001     AC X1-1",
                "10 01A001     BC X2-1",
                "10 02B001     AC A1-1",
                "10 02B001     BC B2-1",
                "10 02B001     AC 00400000 X9-1",
                "01 30 -",
                "10 01A001     AC X1-1",
                "10 01A001     BC X2-1",
            });
            var calc = new ecBradyHrCal("00400000", "13-D0T-RCU", "00", "01", 100m);

            var sections = calc.CalculateBradyData(RunSilent: true, LogData: false);

            Assert.Equal(2, sections.Count);
            Assert.Equal(new[] { 1, 2 }, new[] { sections[0].SectionId, sections[1].SectionId });
            Assert.Equal(2, sections[0].PanelTerminations);
            Assert.Equal(0, sections[0].StructureTerminations);
            Assert.Equal(0, sections[1].PanelTerminations);
            Assert.Equal(2, sections[1].StructureTerminations);
        }

        [Fact]
        public void BridgedWiresBackToAnEarlierSectionCountAtBothEnds()
        {
            // A panel device in section 2 and a structure device in section 3 (a section no line has added yet),
            // each wired to a structure device in section 1.
            File.WriteAllLines(@"C:\FO\00400000\13-D0T-RCW\WIRELABELS.DAT", new[] {
                "01 21 -",
                "10 02B001     AC X1-1",
                "10 02B001     BC [01A]Q5-1",
                "10 03C001     AC [03C]Q1",
                "10 03C001     BC [01A]Q5-1",
            });

            var sections = new ecBradyHrCal("00400000", "13-D0T-RCW", "00", "01", 100m).CalculateBradyData(RunSilent: true, LogData: false);

            Assert.Equal(3, sections.Count);
            Assert.Equal(new[] { 0, 1, 0 }, sections.ConvertAll(s => s.PanelTerminations));
            Assert.Equal(new[] { 2, 0, 1 }, sections.ConvertAll(s => s.StructureTerminations));
        }
    }
}
