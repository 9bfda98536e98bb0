// Namespaces the files name in a using and take nothing from.
namespace SEPNS { }
namespace C1.C1Zip { }
