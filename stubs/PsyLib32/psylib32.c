/* Stands in for PsyLib32.DLL, the Windows psychrometric library that mdlCoil.vb declares.
 * Moist-air properties from the standard psychrometric relations (saturation pressure after
 * Hyland and Wexler, the psychrometer equation for the wet bulb, the perfect-gas mixture),
 * in the callers' units: temperatures in degrees F, humidity in grains of water per lb of dry
 * air, altitude in feet, enthalpy in Btu per lb of dry air, density in lb per cubic foot.
 * -9999 answers a state off the chart. */
#include <math.h>

#define OFF_CHART -9999.0f
#define GRAINS 7000.0
#define MW_RATIO 0.621945

/* Barometric pressure in psia at an altitude in feet (standard atmosphere). */
static double baro(int feet)
{
    return 14.696 * pow(1.0 - 6.8754e-6 * feet, 5.2559);
}

/* Saturation vapour pressure in psia, over ice below 32 F and over water above. */
static double satvp(double tf)
{
    double t = tf + 459.67;
    if (tf < 32.0)
        return exp(-1.0214165e4 / t - 4.8932428 - 5.3765794e-3 * t + 1.9202377e-7 * t * t
                   + 3.5575832e-10 * t * t * t - 9.0344688e-14 * t * t * t * t
                   + 4.1635019 * log(t));
    return exp(-1.0440397e4 / t - 1.1294650e1 - 2.7022355e-2 * t + 1.2890360e-5 * t * t
               - 2.4780681e-9 * t * t * t + 6.5459673 * log(t));
}

static double ratio_of(double pw, double p) { return MW_RATIO * pw / (p - pw); }

static double vp_of(double w, double p) { return p * w / (MW_RATIO + w); }

/* Humidity ratio (lb/lb) at dry bulb tdb and wet bulb twb, from the psychrometer equation. */
static double ratio_from_wb(double tdb, double twb, double p)
{
    double ws = ratio_of(satvp(twb), p);
    if (twb >= 32.0)
        return ((1093.0 - 0.556 * twb) * ws - 0.240 * (tdb - twb)) / (1093.0 + 0.444 * tdb - twb);
    return ((1220.0 - 0.04 * twb) * ws - 0.240 * (tdb - twb)) / (1220.0 + 0.444 * tdb - 0.48 * twb);
}

float LCSATGRAINS(float temp, int feet)
{
    return (float)(GRAINS * ratio_of(satvp(temp), baro(feet)));
}

float LCRH(float temp, float grains, int feet)
{
    double p = baro(feet);
    double rh = 100.0 * vp_of(grains / GRAINS, p) / satvp(temp);
    if (rh > 100.01)
        return OFF_CHART;
    return (float)(rh > 100.0 ? 100.0 : rh);
}

float LCRHTOGR(float temp, float rh, int feet)
{
    return (float)(GRAINS * ratio_of(rh * satvp(temp), baro(feet)));
}

float LCDEWPOINT(float grains, int feet)
{
    double pw, lo = -148.0, hi = 392.0;
    int i;
    if (grains <= 0)
        return OFF_CHART;
    pw = vp_of(grains / GRAINS, baro(feet));
    for (i = 0; i < 60; i++) {
        double mid = (lo + hi) / 2;
        if (satvp(mid) < pw) lo = mid; else hi = mid;
    }
    return (float)((lo + hi) / 2);
}

float LCWETBULB(float temp, float grains, int feet)
{
    double p = baro(feet), w = grains / GRAINS, lo = -148.0, hi = temp;
    int i;
    /* The ratio rises with the wet bulb, so the wet bulb is found by halving the interval. */
    for (i = 0; i < 60; i++) {
        double mid = (lo + hi) / 2;
        if (ratio_from_wb(temp, mid, p) < w) lo = mid; else hi = mid;
    }
    return (float)((lo + hi) / 2);
}

float LCWBTOGR(float temp, float temp_wet, int feet)
{
    if (temp_wet > temp + 1e-4)
        return OFF_CHART;
    return (float)(GRAINS * ratio_from_wb(temp, temp_wet, baro(feet)));
}

float LCENTHALPY(float temp, float grains)
{
    double w = grains / GRAINS;
    return (float)(0.240 * temp + w * (1061.0 + 0.444 * temp));
}

float LCDENSITY(float temp, float grains, int feet)
{
    double w = grains / GRAINS;
    return (float)(baro(feet) * 144.0 * (1.0 + w) / (53.352 * (temp + 459.67) * (1.0 + 1.607858 * w)));
}
