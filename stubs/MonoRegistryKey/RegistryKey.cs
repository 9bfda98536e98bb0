// Stand-in for Microsoft.Win32.RegistryKey, used by 001 and 002 through a global using alias
// (RegistryKey = MonoRegistryKey.RegistryKey). Mono's file-based registry throws on SetValue(name, 5, RegistryValueKind.String)
// where .NET stores "5"; this key converts the value to text first, as .NET does, and hands on to the real key.
// Only the members the viewers call are here.
using Microsoft.Win32;

namespace MonoRegistryKey
{
    public sealed class RegistryKey
    {
        readonly Microsoft.Win32.RegistryKey _key;

        RegistryKey(Microsoft.Win32.RegistryKey key) { _key = key; }

        public static implicit operator RegistryKey(Microsoft.Win32.RegistryKey key) => key == null ? null : new RegistryKey(key);

        public void SetValue(string name, object value, RegistryValueKind valueKind) =>
            _key.SetValue(name, valueKind == RegistryValueKind.String || valueKind == RegistryValueKind.ExpandString ? value.ToString() : value, valueKind);

        public object GetValue(string name) => _key.GetValue(name);
    }
}
