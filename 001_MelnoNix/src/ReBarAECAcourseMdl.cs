using PEWizard.DataBinding;

namespace MelnoNix
{
    /// <summary>
    /// This class represents model data for AEC course and reference to data for grid and error checking
    /// </summary>
    public class ReBarAECAcourseMdl
    {

        private string ns, es, ss;
        public string NS
        {
            get { return ns; }
        }
        public string ES
        {
            get { return es; }
        }
        public string SS
        {
            get { return ss; }
        }
        public ReBarAECAcourseMdl(BindableObject mybindalbeobject)
        {
            // Items 4, 7 and 9 of the bound object feed NS, ES and SS; an empty value stores the
            // marker "!!" instead of a number, so readers must treat "!!" as missing input.
            if (mybindalbeobject.iterms[4].value != "") { ns = ((ItemNumeric)mybindalbeobject.iterms[4]).GetValue(); } else { ns = "!!"; }
            if (mybindalbeobject.iterms[7].value != "") { es = ((ItemNumeric)mybindalbeobject.iterms[7]).GetValue(); } else { es = "!!"; }
            if (mybindalbeobject.iterms[9].value != "") { ss = ((ItemNumeric)mybindalbeobject.iterms[9]).GetValue(); } else { ss = "!!"; }

        }
    }
}
