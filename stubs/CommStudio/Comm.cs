// Stand-in for the CommStudio.Comm namespace of the comm-port library: imported by the component and V6, none of its members is called.
namespace CommStudio.Comm
{
    public static class CommInfo
    {
    }
}
