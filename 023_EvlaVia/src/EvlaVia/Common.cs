namespace EvlaVia
{
    public static partial class Common
    {
        public enum ConvertPDFModule { WorkflowListing }
    }
}
