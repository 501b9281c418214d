/*
 * Declares an empty internal class with no members.
 */
namespace RsaDotNet
{
    internal class bn_blind { }
}
