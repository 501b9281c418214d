/*
 * Creates a bignum_st with flags set to 1, top, neg and dmax zero, and no digit array.
 */
namespace RsaDotNet
{
    public class bn_lib
    {
        public static bignum_st BN_new()
        {
            bignum_st result = new bignum_st();
            result.flags = 1;
            result.top = 0;
            result.neg = 0;
            result.dmax = 0;
            result.d = null;
            return result;
        }
    }
}
