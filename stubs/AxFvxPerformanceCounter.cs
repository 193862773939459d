// Stand-in for the vendor's performance counter control: frmMain only places it on the form.
namespace AxFVXCOMPERFORMANCECOUNTERLib
{
    public class AxFvxPerformanceCounter : Stubs.AxHost
    {
        public AxFvxPerformanceCounter()
            : base(null)
        {
        }
    }
}
