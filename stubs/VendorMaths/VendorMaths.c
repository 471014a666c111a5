/*
 * Stand-in for the vendor maths libraries FENLATIA_Helpers.dll, ml4.dll (lib\mldivide32|64) and
 * interp_Sparam.dll, which can't be had. It holds only the functions that 013's own methods call:
 * mLdivide (least squares, x \ y) and the linear interpolation of complex samples
 * onto a new frequency grid (interp_Sparam, ml_interp_Sparam_C, ml_linearInterp_c).
 * BELMEVEL.dll.config maps the three library names to this one under Mono.
 */
#include <math.h>
#include <stdlib.h>
#include <string.h>

typedef struct { double re, im; } cplx;   /* layout of System.Numerics.Complex */

/* fv (ncolx) = least-squares solution of X * fv = y, X being sizeY x ncolx in column-major order
   (sizeX = sizeY * ncolx), through the normal equations and Gaussian elimination with pivoting. */
void mLdivide(const double *x, const double *y, int sizeX, int sizeY, int ncolx, double *fv)
{
    int n = ncolx, i, j, k;
    double *a = calloc((size_t)n * (n + 1), sizeof(double));
    (void)sizeX;
    for (i = 0; i < n; i++) {
        for (j = 0; j < n; j++)
            for (k = 0; k < sizeY; k++)
                a[i * (n + 1) + j] += x[i * sizeY + k] * x[j * sizeY + k];
        for (k = 0; k < sizeY; k++)
            a[i * (n + 1) + n] += x[i * sizeY + k] * y[k];
    }
    for (i = 0; i < n; i++) {
        int p = i;
        for (j = i + 1; j < n; j++)
            if (fabs(a[j * (n + 1) + i]) > fabs(a[p * (n + 1) + i])) p = j;
        for (k = 0; k <= n; k++) {
            double t = a[i * (n + 1) + k]; a[i * (n + 1) + k] = a[p * (n + 1) + k]; a[p * (n + 1) + k] = t;
        }
        for (j = i + 1; j < n; j++) {
            double f = a[j * (n + 1) + i] / a[i * (n + 1) + i];
            for (k = i; k <= n; k++) a[j * (n + 1) + k] -= f * a[i * (n + 1) + k];
        }
    }
    for (i = n - 1; i >= 0; i--) {
        double s = a[i * (n + 1) + n];
        for (k = i + 1; k < n; k++) s -= a[i * (n + 1) + k] * fv[k];
        fv[i] = s / a[i * (n + 1) + i];
    }
    free(a);
}

/* Linear interpolation of sin (on the ascending grid fin, n1 points) onto fout (n2 points); outside
   fin the first or last segment is extended. */
static void interp_complex(const cplx *sin, const double *fin, int n1, const double *fout, int n2, cplx *sout)
{
    int i, k = 0;
    for (i = 0; i < n2; i++) {
        double t;
        if (n1 == 1) { sout[i] = sin[0]; continue; }
        while (k < n1 - 2 && fout[i] > fin[k + 1]) k++;
        while (k > 0 && fout[i] < fin[k]) k--;
        t = (fout[i] - fin[k]) / (fin[k + 1] - fin[k]);
        sout[i].re = sin[k].re + t * (sin[k + 1].re - sin[k].re);
        sout[i].im = sin[k].im + t * (sin[k + 1].im - sin[k].im);
    }
}

void interp_Sparam(const cplx *sin, const double *fin, int n1, const double *fout, int n2, cplx *sout)
{
    interp_complex(sin, fin, n1, fout, n2, sout);
}

void ml_interp_Sparam_C(const cplx *sin, const double *fin, int n1, const double *fout, int n2, cplx *sout)
{
    interp_complex(sin, fin, n1, fout, n2, sout);
}

void ml_linearInterp_c(const double *originalT, const cplx *coefficients, const double *newT, cplx *newCoefficients, int size0, int size1)
{
    interp_complex(coefficients, originalT, size0, newT, size1, newCoefficients);
}
