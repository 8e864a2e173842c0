// Namespaces that files name in a using directive without using anything from them.
namespace SyreLix.Events { }
namespace PCUtil { }
