/*
 * Fills the caller's rsa_st with RSA key values. It draws two pseudoprimes of about half the key
 * size each from a cryptographic random source, retrying until they are coprime. It then fixes e
 * at 65537 and derives n, d, phi, their lcm and the CRT values.
 */
using System;
using System.Security.Cryptography;

namespace RsaDotNet
{
    public class rsa_gen
    {
        public static bool RSA_generate_key_ex(ref rsa_st rsa, int bits, bignum_st e_value, bn_gencb_st cb)
        {
            // For bits = 1025, pBits is 513 and qBits is 512, so the two sizes always sum to bits.
            int pBits = (bits + 1) / 2;
            int qBits = bits - pBits;
            bool found = false;
            Random random = new CryptoRandom();

            while (!found)
            {
                rsa.p = bignum_class.genPseudoPrime(pBits, 64, random);
                rsa.q = bignum_class.genPseudoPrime(qBits, 64, random);
                if (rsa.p != 0)
                {
                    // The swap keeps p no larger than q for every value derived below.
                    if (rsa.q < rsa.p)
                    {
                        bignum_class smaller = rsa.q;
                        rsa.q = rsa.p;
                        rsa.p = smaller;
                    }
                    rsa.t = rsa.p.gcd(rsa.q);
                    // Equal primes have a gcd above 1, so the loop draws a new pair.
                    if (rsa.t == 1)
                    {
                        rsa.dmp1 = rsa.p - 1L;
                        rsa.dmq1 = rsa.q - 1L;
                        rsa.phi = rsa.dmp1 * rsa.dmq1;
                        rsa.G = rsa.dmp1.gcd(rsa.dmq1);
                        // F is lcm(p-1, q-1), which is phi divided by the gcd of p-1 and q-1.
                        rsa.F = rsa.phi / rsa.G;
                        rsa.e = 65537L;
                        rsa.d = rsa.e.modInverse(rsa.phi);
                        rsa.n = rsa.p * rsa.q;
                        // u is the inverse of p modulo q, the CRT coefficient.
                        rsa.u = rsa.p.modInverse(rsa.q);
                        found = true;
                    }
                }
            }
            // The loop only exits once a key is set, so this is always true.
            return true;
        }

        // genPseudoPrime draws every random number through NextBytes.
        private sealed class CryptoRandom : Random
        {
            private readonly RandomNumberGenerator rng = RandomNumberGenerator.Create();

            public override void NextBytes(byte[] buffer)
            {
                rng.GetBytes(buffer);
            }
        }
    }
}
