/*
 * Wraps BigInteger in an immutable class with arithmetic and comparison operators, gcd, a modular
 * inverse, and random probable-prime generation that uses Miller-Rabin testing. Plain data holders
 * follow: a limb-array class, an empty class and a struct of twelve bignum_class fields.
 */
using System;
using System.Numerics;

namespace RsaDotNet
{
    public class bignum_class
    {
        /// <summary>
        /// Readonly, so every operator returns a new instance and values can be shared.
        /// </summary>
        private readonly BigInteger v;

        public bignum_class(BigInteger value)
        {
            v = value;
        }

        /// <summary>
        /// Lets long values such as 1 be used directly with the operators, as in x - 1.
        /// </summary>
        public static implicit operator bignum_class(long value)
        {
            return new bignum_class(value);
        }

        public static bignum_class operator -(bignum_class a, bignum_class b) { return new bignum_class(a.v - b.v); }
        public static bignum_class operator *(bignum_class a, bignum_class b) { return new bignum_class(a.v * b.v); }
        /// <summary>
        /// Truncates toward zero as BigInteger does, so -7 / 2 gives -3.
        /// </summary>
        public static bignum_class operator /(bignum_class a, bignum_class b) { return new bignum_class(a.v / b.v); }
        public static bool operator ==(bignum_class a, bignum_class b) { return a.v == b.v; }
        public static bool operator !=(bignum_class a, bignum_class b) { return a.v != b.v; }
        public static bool operator <(bignum_class a, bignum_class b) { return a.v < b.v; }
        public static bool operator >(bignum_class a, bignum_class b) { return a.v > b.v; }

        public override bool Equals(object o) { return o is bignum_class && v == ((bignum_class)o).v; }
        public override int GetHashCode() { return v.GetHashCode(); }
        public override string ToString() { return v.ToString(); }

        public bignum_class gcd(bignum_class b)
        {
            return new bignum_class(BigInteger.GreatestCommonDivisor(v, b.v));
        }

        // The x with v * x = 1 (mod m), by the extended Euclidean algorithm.
        public bignum_class modInverse(bignum_class m)
        {
            // Reduces v into [0, m) first so negative v works. For v=3, m=7, the loop ends with
            // a=1 and x0=-2, which becomes 5, since 3*5=15≡1 (mod 7).
            BigInteger a = (v % m.v + m.v) % m.v, b = m.v, x0 = 1, x1 = 0;
            while (b != 0)
            {
                BigInteger q = a / b, t = a - q * b;
                a = b; b = t;
                t = x0 - q * x1;
                x0 = x1; x1 = t;
            }
            // a ends as gcd(v, m), and an inverse exists only when that is 1.
            if (a != 1) throw new ArithmeticException("No inverse.");
            return new bignum_class((x0 % m.v + m.v) % m.v);
        }

        // A random odd number of exactly the given bits that passes confidence Miller-Rabin rounds.
        public static bignum_class genPseudoPrime(int bits, int confidence, Random rand)
        {
            // The buffer holds at least bits+9 bits. Zeroing the last, most significant byte keeps
            // the value non-negative.
            byte[] b = new byte[bits / 8 + 2];
            while (true)
            {
                rand.NextBytes(b);
                b[b.Length - 1] = 0;
                // Masks to the low bits, then sets the top bit so the length is exact and bit 0 so
                // n is odd. For bits=12 the mask is 0xFFF.
                BigInteger n = (new BigInteger(b) & ((BigInteger.One << bits) - 1)) | (BigInteger.One << (bits - 1)) | 1;
                if (isProbablePrime(n, confidence, rand)) return new bignum_class(n);
            }
        }

        private static bool isProbablePrime(BigInteger n, int confidence, Random rand)
        {
            // Returns true for 2 and 3, and false for 0, 1 and negatives.
            if (n < 4) return n > 1;
            BigInteger d = n - 1;
            int s = 0;
            // Writes n-1 as d*2^s with d odd. For n=13, d=3 and s=2.
            while (d.IsEven) { d >>= 1; s++; }
            byte[] b = new byte[n.ToByteArray().Length + 1];
            for (int i = 0; i < confidence; i++)
            {
                rand.NextBytes(b);
                b[b.Length - 1] = 0;
                // The base falls in [2, n-2].
                BigInteger x = BigInteger.ModPow(new BigInteger(b) % (n - 3) + 2, d, n);
                // This base shows no sign that n is composite.
                if (x == 1 || x == n - 1) continue;
                int r = 1;
                for (; r < s; r++)
                {
                    x = BigInteger.ModPow(x, 2, n);
                    if (x == n - 1) break;
                }
                // r reaches s only if no squaring hit n-1, which proves n composite.
                if (r == s) return false;
            }
            return true;
        }
    }

    public class bignum_st
    {
        public uint[] d;
        public int top, dmax, neg, flags;
    }

    public class bn_gencb_st { }

    /// <summary>
    /// Copying the struct copies references, but bignum_class values cannot change.
    /// </summary>
    public struct rsa_st
    {
        public bignum_class n, e, d, p, q, dmp1, dmq1, u, t, phi, G, F;
    }
}
