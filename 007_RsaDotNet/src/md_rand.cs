/*
 * Holds three static integer fields that are shared across the process.
 */
namespace RsaDotNet
{
    public class md_rand
    {
        public static long locking_thread;
        public static int crypto_lock_rand;
        public static int initialized;
    }
}
