// Namespace the files name in a using and take nothing from.
namespace SEPNS { }
