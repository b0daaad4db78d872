/*
 * Detects DTMF keypad tones in blocks of 16-bit samples. decoder subtracts 125 from each sample,
 * runs an in-place real FFT (realft, which calls four1), and compares the magnitude around each of
 * the four low and four high keypad frequencies with a noise floor averaged over 2 to 4 kHz. The
 * count and pressed grids persist across calls, so a key is reported only after it has been heard
 * on enough blocks and then gone quiet; consecutive blocks must go to the same instance. A report
 * returns 1 and writes the key character to keyon.
 */
using System;
using System.Text;

namespace Velvavan
{
    class Decoder
    {
        int[,] count;
        int[,] pressed;

        private char keyhist;
        
        public Decoder()
        {
            count = new int[4, 4];
            pressed = new int[4, 4];
            
        }

        public int decoder(short[] buf, uint buffsize, ref char keyon)
        {
            // realft and four1 address data[1..buffsize] one-based, so the extra slots keep index
            // buffsize in range; buffsize must be a power of two for four1.
            float[] y = new float[(int)(buffsize + 16)];

            char[,] keypad = new char[,] { 
                                {'1','2','3','A'},
                                {'4','5','6','B'},
                                {'7','8','9','C'},
                                {'*','0','#','D'} };

            int m = 0;
            int n = 0;

            // Decoder Params
            int mpress = 3;
            int mcount = 1;
            float thresh = 80.0f;
            int sampleRate = 8000;
            float avg = 0.0f;
            // Each array slot covers this many hertz because real and imaginary parts share the
            // array. With buffsize 256 it is 8000/2/256 = 15.625 Hz, so 697 Hz gives index
            // (int)(44.6 + 2) = 46 and 1209 Hz gives 79.
            float tonestep = sampleRate / 2.0f / buffsize;
            float[] mag = new float[buffsize];
            int noise = 2;

            int[] _i = { (int)(697.0f / tonestep + noise), 
                        (int)(770.0f / tonestep + noise), 
                        (int)(852.0f / tonestep + noise), 
                        (int)(941.0f / tonestep + noise) };
            
            int[] _j = { (int)(1209.0f / tonestep + noise), 
                        (int)(1336.0f / tonestep + noise), 
                        (int)(1477.0f / tonestep + noise), 
                        (int)(1633.0f / tonestep + noise) };

            int index = 0;
            
            for (n = 0; n < buffsize; n++)
            {
                y[n] = buf[n] - 125;
            }

            realft(ref y, (uint)buffsize, 1);

            for (n = 2; n < buffsize; n++)
            {
                mag[n] = Math.Abs(y[n]);
            }
            index = 0;
            avg = 0.0f;
            // The noise floor averages slots from 2000 Hz to just under 4000 Hz; with buffsize 256
            // that is slots 128 to 255, 128 values.
            for (n = (int)(2000.0f / tonestep); n < (int)(4000.0f / tonestep); n++)
            {
                avg += mag[n];
                index++;
            }
            avg /= index;

            if (avg > 1e99)
            {
                return 0;
            }

            int row = -1;
            int col = -1;
            float rowMax = 0.0f;
            float colMax = 0.0f;

            // Each candidate sums 11 slots, its index plus or minus 5, about 78 Hz each side at
            // 15.625 Hz per slot, and must exceed 80 times (avg + sqrt(avg)); with avg 4 that is
            // 480. Of the passing tones the largest sum wins.
            for (n = 0; n < 4; n++)
            {
                if ((mag[_j[n]] + mag[_j[n] + 1] + mag[_j[n] - 1]+mag[_j[n] + 2] + mag[_j[n] - 2]+mag[_j[n] + 3] + mag[_j[n] - 3]+mag[_j[n] + 4] + mag[_j[n] - 4]+mag[_j[n] + 5] + mag[_j[n] - 5]) > thresh * (avg + Math.Sqrt(avg)))
                    {
                        if(rowMax < (mag[_j[n]] + mag[_j[n]+1] + mag[_j[n]-1] 
                        + mag[_j[n]-2] + mag[_j[n]+2]
                        + mag[_j[n]-3]+ mag[_j[n]+3]+ mag[_j[n]+4]+ mag[_j[n]-4]+ mag[_j[n]+5]+ mag[_j[n]-5]))
                        {
                            row = n;
                            rowMax = (mag[_j[n]] + mag[_j[n] + 1] + mag[_j[n] - 1]
                               + mag[_j[n] - 2] + mag[_j[n] + 2] + mag[_j[n] + 3] + mag[_j[n] - 3] + mag[_j[n] + 4] + mag[_j[n] - 4] + mag[_j[n] + 5] + mag[_j[n] - 5]);
                        }
                    }
            }

            // Despite the names, row holds the winner of the high-frequency group and col that of
            // the low group, so keypad[col, row] picks the character: 770 Hz with 1336 Hz gives
            // col 1, row 1 and '5'.
            for (n = 0; n < 4; n++)
            {
                if ((mag[_i[n]] + mag[_i[n] + 1] + mag[_i[n] - 1]
                        + mag[_i[n] + 2] + mag[_i[n] - 2]
                        + mag[_i[n] + 3] + mag[_i[n] - 3]
                        + mag[_i[n] + 4] + mag[_i[n] - 4]
                        + mag[_i[n] + 5] + mag[_i[n] - 5]) > thresh * (avg + Math.Sqrt(avg)))
                {
                    if (colMax < (mag[_i[n]] + mag[_i[n] + 1] + mag[_i[n] - 1]
                        + mag[_i[n] + 2] + mag[_i[n] - 2]
                        + mag[_i[n] + 3] + mag[_i[n] - 3]
                        + mag[_i[n] + 4] + mag[_i[n] - 4]
                        + mag[_i[n] + 5] + mag[_i[n] - 5]))
                    {
                        colMax = (mag[_i[n]] + mag[_i[n] + 1] + mag[_i[n] - 1]
                        + mag[_i[n] + 2] + mag[_i[n] - 2]
                        + mag[_i[n] + 3] + mag[_i[n] - 3]
                        + mag[_i[n] + 4] + mag[_i[n] - 4]
                        + mag[_i[n] + 5] + mag[_i[n] - 5]);
                        col = n;
                    }

                }
            }

            // Decoding if successfull
            for (m = 0; m < 4; m++)
            {
                // Every cell's count rises each block and the detected cell's rise is undone
                // below, so count tracks blocks without that cell since its last reset. With
                // mcount 1, a key heard on four blocks is released on the second block without it,
                // and pressed 4 > 3 reports it.
                for (n = 0; n < 4; n++)
                {
                    count[m, n]++;
                }
            }

            if (col > -1 && row > -1)
            {
                pressed[col, row]++;
                count[col, row] = count[col, row] - 1;
            }

            row = -1;
            col = -1;
            for (m = 0; m < 4; m++)
            {
                for (n = 0; n < 4; n++)
                {
                    // A cell unseen for more than mcount blocks is treated as a released key; it
                    // is reported only if it was seen on more than mpress blocks, and the
                    // strongest such cell wins. Its press count starts again either way.
                    if (count[m, n] > mcount)
                    {
                        count[m, n] = 0;
                        if (pressed[m, n] > mpress)
                        {
                            col = m;
                            row = n;
                            mpress = pressed[m, n];
                        }
                        pressed[m, n] = 0;
                    }
                }
            }
            if (col > -1 && row > -1)
            {
                pressed[col, row] = 0;
                keyon = keypad[col, row];
                if (keypad[col, row] != keyhist)
                {
                    keyhist = keypad[col, row];
                }
                return 1;
            }
            return 0;
        }
        /// <summary>
        /// Transforms n real samples in data[1..n] by treating them as n/2 complex values, running
        /// four1 on them, then separating the two interleaved halves with twiddle factors. With
        /// isign 1 the forward result leaves the zero-frequency value in data[1], the top-frequency
        /// value in data[2], and bin k as real and imaginary parts in data[2k+1] and data[2k+2];
        /// any other isign runs the inverse steps in reverse order.
        /// </summary>
        private void realft(ref float[] data, uint n, int isign)
        {
            uint i, i1, i2, i3, i4, np3;
            float c1 = 0.5f, c2, h1r, h1i, h2r, h2i;
            double wr, wi, wpr, wpi, wtemp, theta;

            theta = 3.141592653589793 / (n >> 1);
            if (isign == 1)
            {
                c2 = -0.5f;
                four1(ref data, n >> 1, 1);
            }
            else
            {
                c2 = 0.5f;
                theta = -theta;
            }
            wtemp = Math.Sin(0.5 * theta);
            // wpr is cos(theta) - 1 and wpi is sin(theta), so each pass rotates (wr, wi) by theta
            // through multiply-adds instead of a new Sin call.
            wpr = -2.0 * wtemp * wtemp;
            wpi = Math.Sin(theta);
            // The loop starts at i = 2, so the twiddle factor begins one step past angle zero.
            wr = 1.0 + wpr;
            wi = wpi;
            np3 = n + 3;
            // Each pass pairs bin i-1 with its mirror bin, indices i1/i2 from the front and i3/i4
            // from the back, so the two ends meet at the middle after n/4 - 1 passes.
            for (i = 2; i <= n >> 2; ++i)
            {
                i1 = 2 * i - 1;
                i2 = i1 + 1;
                i3 = np3 - i2;
                i4 = 1 + i3;
                h1r = (float)(c1 * (data[(int)i1] + data[(int)i3]));
                h1i = (float)(c1 * (data[(int)i2] - data[(int)i4]));
                h2r = (float)(-c2 * (data[(int)i2] + data[(int)i4]));
                h2i = (float)(c2 * (data[(int)i1] - data[(int)i3]));
                data[(int)i1] = (float)(h1r + wr * h2r - wi * h2i);
                data[(int)i2] = (float)(h1i + wr * h2i + wi * h2r);
                data[(int)i3] = (float)(h1r - wr * h2r + wi * h2i);
                data[(int)i4] = (float)(-h1i + wr * h2i + wi * h2r);
                wr = (wtemp = wr) * wpr - wi * wpi + wr;
                wi = wi * wpr + wtemp * wpi + wi;
            }
            if (isign == 1)
            {
                // Zero and top frequencies are both real, so they are packed together into the
                // first two slots.
                data[1] = (h1r = data[1]) + data[2];
                data[2] = h1r - data[2];
            }
            else
            {
                data[1] = c1 * ((h1r = data[1]) + data[2]);
                data[2] = c1 * (h1r - data[2]);
                four1(ref data, n >> 1, -1);
            }
        }

        /// <summary>
        /// Computes in place the complex FFT of nn values stored as interleaved real and imaginary
        /// pairs in data[1..2nn]; isign 1 is forward and -1 inverse, with no scaling. nn must be a
        /// power of two.
        /// </summary>
        private void four1(ref float[] data, uint nn, int isign)
        {
            uint n, mmax, m, j, istep, i;
            double wtemp, wr, wpr, wpi, wi, theta;
            float tempr, tempi;

            n = nn << 1;
            j = 1;
            // j tracks the bit-reversed position of i and the swap happens only when j > i, so
            // each pair moves once. With nn 4, the loop swaps only the complex values at slots 3
            // and 5.
            for (i = 1; i < n; i += 2)
            {
                if (j > i)
                {
                    tempr = data[(int)j];
                    data[(int)j] = data[(int)i];
                    data[(int)i] = tempr;
                    tempr = data[(int)j + 1];
                    data[(int)j + 1] = data[(int)i + 1];
                    data[(int)i + 1] = tempr;
                }
                m = nn;
                while (m >= 2 && j > m)
                {
                    j -= m;
                    m >>= 1;
                }
                j += m;
            }
            mmax = 2;
            // Each pass merges adjacent transforms of mmax/2 complex values into ones twice as
            // long, doubling mmax until it spans all n slots.
            while (n > mmax)
            {
                istep = mmax << 1;
                theta = isign * (6.28318530717959 / mmax);
                wtemp = Math.Sin(0.5 * theta);
                wpr = -2.0 * wtemp * wtemp;
                wpi = Math.Sin(theta);
                wr = 1.0;
                wi = 0.0;
                for (m = 1; m < mmax; m += 2)
                {
                    for (i = m; i < n; i += istep)
                    {
                        j = i + mmax;
                        tempr = (float)(wr * data[(int)j] - wi * data[(int)j + 1]);
                        tempi = (float)(wr * data[(int)j + 1] + wi * data[(int)j]);
                        data[(int)j] = (data[(int)i] - tempr);
                        data[(int)j + 1] = (data[(int)i + 1] - tempi);
                        data[(int)i] += tempr;
                        data[(int)i + 1] += tempi;
                    }
                    wr = (wtemp = wr) * wpr - wi * wpi + wr;
                    wi = wi * wpr + wtemp * wpi + wi;
                }
                mmax = istep;
            }
        }
    }
}
