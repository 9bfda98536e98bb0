// Stand-in for the ComponentOne zip library (namespace C1.C1Zip), which can't be had here.
// 008 only names the namespace (`using zip = C1.C1Zip;`) and uses none of its types; this
// placeholder gives the namespace a type so it exists. Add here the members other parts call.
namespace C1.C1Zip
{
    internal static class Placeholder
    {
    }
}
