// Stand-in for the C1.C1Zip kit (commercial), which can't be had here: parts 008 and 013 only
// import the namespace (`using zip = C1.C1Zip;`) and use no type of it. A namespace exists in an
// assembly only through a type, so this placeholder type must stay. Add here the members other parts call.
namespace C1.C1Zip
{
    internal static class Placeholder
    {
    }
}
