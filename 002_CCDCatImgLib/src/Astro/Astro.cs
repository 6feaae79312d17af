/*
 * Converts sky positions between ecliptic, equatorial, horizontal and rectangular forms, and
 * shifts equatorial positions from an epoch to a date. It also gives Julian day, sidereal time and
 * hour angle, and works out a polar axis's altitude and azimuth error from star declination drift.
 * Coordinates and PolarAlign make a new Time for each sidereal-time or Julian-day result, and Time
 * keeps no state, so calls need no set order. Declinations, latitudes and longitudes are degrees;
 * right ascension is degrees in the ecliptic and rectangular conversions and hours everywhere
 * else.
 */
using System;

namespace CCDCatImgLib.Astro
{
	public class Coordinates
	{
		const double C_degs = 180/Math.PI;
		const double C_rads = Math.PI/180;
		const double C_2pi = 2*Math.PI;
		Time _t;
		public Coordinates()
		{
			_t = new Time();
		}
		/// <summary>
		/// RA comes out in degrees 0 up to 360 and DC in degrees. JD sets the obliquity through T,
		/// in Julian centuries from JD 2451545.
		/// </summary>
		public void Ecliptic2Equatorial(double longitude,double latitude,ref double RA,ref double DC, double JD)
		{
			double T,Ae,lambda,beta;
			double temp1;
			
			//Date parameter
			T = (JD-2451545)/36525;
			
			//The angle epsilon
			Ae = 84381.448 - 46.815*T - 0.00059*T*T + 0.001813*T*T*T;
			// The obliquity polynomial is in arcseconds, so dividing by 3600 gives degrees and
			// C_rads gives radians.
			Ae = Ae*C_rads/3600;

			//Transform ecliptical to equatorial:
			lambda = longitude;
			beta = latitude;

			// Atan only returns -90 up to 90 degrees, so the half-circle is fixed below by
			// comparing RA with the longitude.
			RA = Math.Atan(Math.Tan(lambda*C_rads)*Math.Cos(Ae) - Math.Tan(beta*C_rads)*
				Math.Sin(Ae)/Math.Cos(lambda*C_rads));
			if (RA < 0) RA = RA + C_2pi;

			RA = RA*C_degs;

			// Angle gives the gap between longitude and RA. A gap over 90 means RA lies in the
			// opposite half, so 180 is added. Example: longitude 200, latitude 0: Atan gives about
			// 18.5, Angle(200, 18.5) is -178.5, its absolute value exceeds 90, and RA becomes
			// 198.5.
			temp1 = Math.Abs(Angle(lambda,RA));
			
			if (temp1 < -90) RA = RA + 180;
			if (temp1 > 90) RA = RA + 180;
			if (RA > 360) RA = RA - 360;

			// Asin already returns -90 up to 90, the full declination range, so no quadrant step
			// is needed.
			DC = Math.Asin(Math.Sin(beta*C_rads)*Math.Cos(Ae) + Math.Cos(beta*C_rads)*
				Math.Sin(Ae)*Math.Sin(lambda*C_rads));

			DC = DC*C_degs;

		}
		/// <summary>
		/// Inverse of Ecliptic2Equatorial: RA in degrees in, longitude folded to 0 up to 360 and
		/// latitude out. The same Atan quadrant step compares lambda with the input RA.
		/// </summary>
		public void Equatorial2Ecliptic(ref double longitude,ref double latitude,double RA,double DC, double  JD)
		{
			double T,Ae,lambda,beta;
			double temp1;
			
			//Date parameter

			T = (JD-2451545)/36525;
	
			//The angle epsilon
			
			Ae = 84381.448 - 46.815*T - 0.00059*T*T + 0.001813*T*T*T;
			Ae = Ae*C_rads/3600;

			//Transform equatorial to eclipical:
			lambda = Math.Atan(Math.Tan(RA*C_rads)*Math.Cos(Ae) + Math.Tan(DC*C_rads)*
				Math.Sin(Ae)/Math.Cos(RA*C_rads));
			if (lambda < 0) lambda = lambda + C_2pi;

			lambda = lambda*C_degs;

			temp1 = Math.Abs(Angle(lambda,RA));
			
			if (temp1 < -90) lambda = lambda + 180;
			if (temp1 > 90) lambda = lambda + 180;
			if (lambda > 360) lambda = lambda - 360;

			beta = Math.Asin(Math.Sin(DC*C_rads)*	Math.Cos(Ae) - Math.Cos(DC*C_rads)*
				Math.Sin(Ae)*Math.Sin(RA*C_rads));

			beta = beta*C_degs;

			longitude = lambda;
			latitude = beta;

		}
		/// <summary>
		/// RA and DC in degrees and r as the length; X points to RA 0 on the equator and Z to
		/// declination +90.
		/// </summary>
		public void Esferic2Rect(ref double X,ref double Y,ref double Z,double RA,double DC, double r)
		{
			X = r*Math.Cos(C_rads*RA)*Math.Cos(C_rads*DC);
			Y = r*Math.Sin(C_rads*RA)*Math.Cos(C_rads*DC);
			Z = r*Math.Sin(C_rads*DC);

		}
		/// <summary>
		/// Atan2 covers the whole circle, so Range360 only has to move negative RA up by 360. The
		/// second Atan2 argument is never negative, which keeps DC within -90 up to 90.
		/// </summary>
		public void Rect2Esferic(double X,double Y,double Z,ref double RA,ref double DC,ref double r)
		{
			r = Math.Sqrt(X*X + Y*Y + Z*Z);
			RA = C_degs*Math.Atan2(Y,X);
			RA = Range360(RA);
			DC = C_degs*Math.Atan2(Z,Math.Sqrt(X*X + Y*Y));

		}
		/// <summary>
		/// RA in hours, Dc, latitude and longitude in degrees, hour in decimal hours; longitude is
		/// added as longitude/15 hours to sidereal time. Azimuth comes out in degrees from south
		/// toward west, altitude in degrees.
		/// </summary>
		public void Equatorial2Horizontal(double RA,double Dc,double hour,
			int day,int month,int year, double latitude,double longitude,
			ref double Acimut,ref double Altitude)
		{
			Time t = new Time();
			double  tsl,H;

			tsl = t.SideralLocalTime(day, month, year, hour, longitude);
		
			// Hour angle in hours, raised once by 24 when negative, then turned into degrees at 15
			// per hour.
			H=tsl-RA;
			if(H < 0) H = H + 24;
			H = H*15;

			Altitude = Math.Asin(Math.Sin(Dc*C_rads)*Math.Sin(latitude*C_rads) + 
				Math.Cos(Dc*C_rads) * Math.Cos(latitude*C_rads) * Math.Cos(H*C_rads));

			// Acos yields only 0 up to 180. When sin H is negative the object is east of the
			// meridian and the azimuth is reflected to 360 - A. Example: H = 0 and Dc below
			// latitude gives cos A = 1, so A = 0, due south.
			Acimut = Math.Acos((-Math.Sin(Dc*C_rads)*Math.Cos(latitude*C_rads) + 
				Math.Sin(latitude*C_rads)*Math.Cos(Dc*C_rads)*Math.Cos(H*C_rads)) /
				Math.Cos(Altitude));

			Acimut = Acimut*C_degs;

			if (Math.Sin(H*C_rads) < 0) Acimut = 360 - Acimut;
			Altitude = Altitude*C_degs;


		}
		/// <summary>
		/// Inverse of Equatorial2Horizontal with the same units and azimuth convention; RA is
		/// returned in hours.
		/// </summary>
		public void Horizontal2Equatorial(ref double RA,ref double Dc,double hour,
			int day,int month,int year, double latitude,double longitude,
			double Acimut,double Altitude)
		{
		
			double rad = C_rads;

			Dc = Math.Asin(Math.Sin(Altitude*rad)*Math.Sin(latitude*rad) - 
				Math.Cos(Altitude*rad)*Math.Cos(latitude*rad)*Math.Cos(Acimut*rad));

			double H = Math.Acos((Math.Cos(Altitude*rad)*Math.Sin(latitude*rad)*Math.Cos(Acimut*rad) +
				Math.Cos(latitude*rad)*Math.Sin(Altitude*rad))/Math.Cos(Dc));
			
			H = H/rad;

			// Acos gives only 0 up to 180 degrees of hour angle; a negative sin of the azimuth
			// puts the object east, so H becomes 360 - H.
			if (Math.Sin(Acimut*rad) < 0) H = 360 - H;

			Time t = new Time();

			double tsl = t.SideralLocalTime(day, month, year, hour, longitude);
			RA = tsl - (H/15);
			if (RA < 0) RA = RA+24;
			Dc = Dc/rad;

		}
		/// <summary>
		/// Moves AR (hours) and DC (degrees) from 1 January 0h of the year epoch to the given date
		/// and hour, writing the results back into both ref values.
		/// </summary>
		public void CorrectEpoch(double epoch,double hour,
			int day,int month,int year, ref double AR,ref double DC)
		{
			double T,T2,T3,a,b,c,RaE,X,temp;
			Time t = new Time();
			double JDi = t.JulianDay(day,month,year,hour);
			double JDf = t.JulianDay(1,1,(int) epoch ,0);

			// T is the span in Julian centuries; the three rotation angles a, b, c grow with T and
			// are all zero when the date is that 1 January.
			T = (JDi-JDf)/36525;
			T2 = T*T;
			T3 = T2*T;
			a=(0.6406161*T + 0.00008390*T2 + 0.0000050*T3)*C_rads;
			b=(0.6406161*T + 0.00030410*T2 + 0.0000051*T3)*C_rads;
			                     
			c=(0.5567530*T - 0.00011850*T2 - 0.0000116*T3)*C_rads;
			double ra = (AR * 15)*C_rads;
			double dec = DC * C_rads;

			DC=Math.Asin(Math.Cos(ra+a)*Math.Sin(c)*Math.Cos(dec)+Math.Cos(c)*Math.Sin(dec));
			RaE=Math.Asin((Math.Sin(ra+a)*Math.Cos(dec))/Math.Cos(DC));
			temp=(Math.Cos(ra+a)*Math.Cos(c)*Math.Cos(dec)-Math.Sin(c)*Math.Sin(dec))/Math.Cos(DC);
			X=Math.Acos(temp);
			b = b*C_degs;
			RaE = RaE*C_degs;
			X = X*C_degs;
			// RaE from Asin lies in -90 up to 90 and X from Acos in 0 up to 180; together they
			// pick the quadrant before b is added. Examples: RaE 30, X 30 gives 30 + b; RaE 30, X
			// 150 gives 150 + b; RaE -30, X 150 gives 210 + b; RaE -30, X 30 falls to the last
			// branch, giving 330 + b.
			if (RaE>0 && RaE<90 && X>0 && X<90) 
				AR=RaE+b;
			else if (RaE>0 && RaE<90 && X>90 && X<180) 
				AR=X+b;
			else if (RaE<0 && RaE>-90 && X>90 && X<180)
				AR=180-RaE+b;
			else 
				AR=360+RaE+b;
			
			if (AR<0) AR=AR+360;
			DC = DC*C_degs;
			AR = AR/15;
		}

		/// <summary>
		/// Magnitude is the shorter gap between the two angles, 0 up to 180 for inputs in 0 up to
		/// 360. It is negative only when gr2 is less than gr1, whatever the direction round the
		/// circle. Example: Angle(10, 350) is 20 and Angle(350, 10) is -20.
		/// </summary>
		public double Angle(double gr1,double gr2)
		{
			double gr,temp,aux;

			bool sign = false;
			temp = gr1;
			gr = gr2;
			if (gr < temp)
			{
				sign = true;
				aux = gr;
				gr = temp;
				temp = aux;
			}

			gr = gr - temp;

			if (gr > 180) gr = 360-gr;

			if (sign) gr = -gr;
			return(gr);
		}
		/// <summary>
		/// Folds into 0 up to 360, e.g. -30 becomes 330 and 725 becomes 5.
		/// </summary>
		public double Range360(double n)
		{
			return n - Math.Floor(n/360)*360;
		}
	}

	public class Time
	{
		const double C_degs = 180/Math.PI;
		const double C_rads = Math.PI/180;
		const double C_2pi = 2*Math.PI;

		public Time()
		{
		}
		/// <summary>
		/// Sidereal time for the date and hour plus longitude/15, in hours 0 up to 24; positive
		/// longitude raises the result.
		/// </summary>
		public double SideralLocalTime(int day,int month,int year,double hour,double longitude)
		{
			double time,et;

			et = SideralTime(1,11,2000,18);

			time = SideralTime(day,month,year,hour);
			
			time = time + longitude/15;
			if (time < 0) time = time + 24;
			if (time > 24) time = time - 24;

			// Folds any time left outside 0 up to 24 after the single wrap above, 24 itself to 0.
			return time - Math.Floor(time/24)*24;


		}
		/// <summary>
		/// Sidereal time at 0h of the date, in hours 0 up to 24, including the nutation term from
		/// Nutate.
		/// </summary>
		public double SideralTime(int day,int month,int year)
		{

			double JD0h,T,GMST0h,temp;

			JD0h = JulianDay(day, month, year, 0);
			T=(JD0h - 2451545.0)/36525;
			// Polynomial in T giving degrees at 0h.
			GMST0h = 100.46061837 + 36000.770053608 * T + 0.000387933 * T*T  
								    - T*T*T / 38710000 ; 
			
			double epsilon = 0,lambda = 0,deltapsi;

			Nutate(T,ref lambda,ref epsilon);
			
			// Nutate's DeltaPsi, in degrees, times the cosine of the obliquity is added to the
			// degree value before folding.
			deltapsi = lambda * Math.Cos(epsilon * C_rads);

			GMST0h = GMST0h + deltapsi;
			
			// Folds into 0 up to 360 degrees, then /15 gives hours.
			temp = GMST0h - Math.Floor(GMST0h/360)*360;
			
			return temp/15;

		}
		
		public double SideralTime(int day,int month,int year,double hour)
		{
			double JD0h,T,GMST0h;

			JD0h = JulianDay(day, month, year, 0);
			T=(JD0h - 2451545.0)/36525;
			GMST0h = 100.46061837 + 36000.770053608 * T + 0.000387933 * T*T  
				- T*T*T / 38710000 ; 

			// Each hour of clock time adds about 15.04 degrees of sidereal rotation, e.g. hour 2
			// adds about 30.08 degrees.
			GMST0h = GMST0h + hour*15.041068640250001;
			
			double epsilon = 0,lambda = 0,deltapsi;

			Nutate(T,ref lambda,ref epsilon);
			
			deltapsi = lambda * Math.Cos(epsilon * C_rads);
			GMST0h = GMST0h + deltapsi;
			
			double temp = GMST0h - Math.Floor(GMST0h/360)*360;
			
			return temp/15;

		}
		/// <summary>
		/// Fills DeltaPsi and Epsilon in degrees for T Julian centuries from JD 2451545; omega, L
		/// and L2 are the argument angles in radians.
		/// </summary>
		public void Nutate(double T,ref double DeltaPsi,ref double Epsilon)
		{
			double omega,L,L2,temp;

			double T2,T3;
			
			T2 = T*T;
			T3 = T2*T;
			
			omega = (125.04452 - 1934.136261 * T + 0.0020708 * T2 + T3/450000)*C_rads;
			L = (280.4665 + 36000.7698*T)*C_rads;
			L2 = (218.3165 + 481267.8813*T)*C_rads;
			
			// Polynomial for the obliquity in degrees; the periodic term temp is added at the end.
			Epsilon = 23.43929111 - (46.815 * T + 0.00059 * T2 - 0.001813 * T3)/3600;
			
			temp = ( 9.2*Math.Cos(omega)  
				+ 0.57*Math.Cos(2*L)  
				+ 0.10*Math.Cos(2*L2)  
				- 0.09*Math.Cos(2*omega))/3600;
			
			DeltaPsi = (-17.2*Math.Sin(omega)  
				- 1.32*Math.Sin(2*L)  
				- 0.23*Math.Sin(2*L2)  
				+ 0.21*Math.Sin(2*omega))/3600;

			Epsilon = Epsilon + temp;
	
		}
		/// <summary>
		/// Julian day for a calendar date. Dates before 15 October 1582 use the Julian calendar
		/// (ga = 0); from that day on the Gregorian correction applies.
		/// </summary>
		public double JulianDay(int day,int month,int year,double hour)
		{
			int y,m,ga;
			
			y=year;
			m=month;
	
			// January and February count as months 13 and 14 of the year before, so the leap day
			// falls at the end of the counted year.
			if (m <= 2)
			{
				y=y-1;
				m=m+12;
			}
			if (year < 1582 || (year == 1582 && month < 10) || 
				(year == 1582 && month == 10 && day < 15))
				ga = 0;
			else
				ga = 2 - (y)/100 + (y/100)/4;
			
			// The casts truncate toward zero. Example: 1 January 2000 at hour 12 gives y 1999, m
			// 13, ga -13, 730134 + 428 + 1 - 13 + 1720994.5 + 0.5 = 2451545.0.
			return ga + (int) (365.25*y) + (int) (30.6001*(m+1)) + day + 1720994.50 + hour/24;
		}
		/// <summary>
		/// Sidereal local time minus RA, both in hours, brought into 0 up to 24 by the two loops.
		/// </summary>
		public double LocalHourAngle(int day, int month, int year, double hour,
			double longitude, double RA)
		{
			double tsl = SideralLocalTime(day, month, year, hour, longitude);
			
			double tha = tsl - RA;
			while (tha >= 24) tha = tha-24;
			while (tha < 0) tha = tha+24;

			return tha - ((int) (tha/24))*24;
		}
	}
	/// <summary>
	/// Polar alignment maths: converts between the altitude and azimuth error of a mount's polar
	/// axis and the drift it causes in star RA and declination. All hour angles come from
	/// Time.LocalHourAngle.
	/// </summary>
	public class PolarAlign
	{
		const double C_degs = 180/Math.PI;
		const double C_rads = Math.PI/180;
		const double C_hour2rad = Math.PI/12;
		const double C_rad2hour = 12/Math.PI;
		const double C_2pi = 2*Math.PI;
		public PolarAlign()
		{
		}
		/// <summary>
		/// Each star is timed at two moments, with DeltaDC1 and DeltaDC2 as its declination drift
		/// in degrees between them. The refraction share of each drift is removed and a
		/// two-equation system is solved for DeltaAltitude and DeltaAzimut in degrees.
		/// </summary>
		public void TwoStarDriftAtmosfericRefraction(
			double locallat, double locallong,
			double Star1RA, double Star1DC, 
			double Star2RA, double Star2DC,
			DateTime Star1T1, DateTime Star1T2,
			DateTime Star2T1, DateTime Star2T2,
			double DeltaDC1, double DeltaDC2,
			ref double DeltaAltitude, ref double DeltaAzimut)
		{
		
			Time t = new Time();
		
			double h_s1_t1;
			double h_s1_t2;
			double h_s2_t1;
			double h_s2_t2;

			double time;
			// DateTime fields are turned into decimal hours; the date parts are passed separately
			// to LocalHourAngle.
			time = Star1T1.Hour+Star1T1.Minute/60.0+Star1T1.Second/3600.0;
			h_s1_t1 = C_hour2rad * t.LocalHourAngle(Star1T1.Day, Star1T1.Month, Star1T1.Year, 
				time, locallong, Star1RA);
			time = Star1T2.Hour+Star1T2.Minute/60.0+Star1T2.Second/3600.0;
			h_s1_t2 = C_hour2rad * t.LocalHourAngle(Star1T2.Day, Star1T2.Month, Star1T2.Year, 
				time, locallong, Star1RA);

			time = Star2T1.Hour+Star2T1.Minute/60.0+Star2T1.Second/3600.0;
			h_s2_t1 = C_hour2rad * t.LocalHourAngle(Star2T1.Day, Star2T1.Month, Star2T1.Year, 
				time, locallong, Star2RA);

			time = Star2T2.Hour+Star2T2.Minute/60.0+Star2T2.Second/3600.0;
			h_s2_t2 = C_hour2rad * t.LocalHourAngle(Star2T2.Day, Star2T2.Month, Star2T2.Year, 
				time, locallong, Star2RA);

			double locallat_rad = locallat * C_rads;

			double dec_s1 = Star1DC * C_rads;
			double dec_s2 = Star2DC * C_rads;

			double s1_t1 = Math.Sin(locallat_rad) * Math.Cos(dec_s1) * Math.Cos(-h_s1_t1) - 
				Math.Cos(locallat_rad) * Math.Sin(dec_s1);
			double s1_t2 = Math.Sin(locallat_rad) * Math.Cos(dec_s1) * Math.Cos(-h_s1_t2) - 
				Math.Cos(locallat_rad) * Math.Sin(dec_s1);
			double s2_t1 = Math.Sin(locallat_rad) * Math.Cos(dec_s2) * Math.Cos(-h_s2_t1) - 
				Math.Cos(locallat_rad) * Math.Sin(dec_s2);
			double s2_t2 = Math.Sin(locallat_rad) * Math.Cos(dec_s2) * Math.Cos(-h_s2_t2) - 
				Math.Cos(locallat_rad) * Math.Sin(dec_s2);
		
			// c terms are the sine of each star's altitude at each time; the s terms feed the
			// refraction drift below.
			double c1_t1 = Math.Cos(locallat_rad) * Math.Cos(dec_s1) * Math.Cos(-h_s1_t1) + 
				Math.Sin(locallat_rad) * Math.Sin(dec_s1);
			double c1_t2 = Math.Cos(locallat_rad) * Math.Cos(dec_s1) * Math.Cos(-h_s1_t2) + 
				Math.Sin(locallat_rad) * Math.Sin(dec_s1);
			double c2_t1 = Math.Cos(locallat_rad) * Math.Cos(dec_s2) * Math.Cos(-h_s2_t1) + 
				Math.Sin(locallat_rad) * Math.Sin(dec_s2);
			double c2_t2 = Math.Cos(locallat_rad) * Math.Cos(dec_s2) * Math.Cos(-h_s2_t2) + 
				Math.Sin(locallat_rad) * Math.Sin(dec_s2);

			double altit_s1_t1 = Math.Asin(c1_t1);
			double altit_s1_t2 = Math.Asin(c1_t2);
			double altit_s2_t1 = Math.Asin(c2_t1);
			double altit_s2_t2 = Math.Asin(c2_t2);

			double R_s1_t1;

			// sqrt(1 - c²)/c is the tangent of the zenith distance; R becomes a refraction angle
			// in radians from that tangent and its cube.
			R_s1_t1 = Math.Sqrt(1-c1_t1*c1_t1);
			R_s1_t1 = 58.276 * R_s1_t1/(206264.80624709636 * c1_t1) - 
				0.0824 * Math.Pow(R_s1_t1/c1_t1,3)/206264.80624709636;

			double R_s1_t2;

			R_s1_t2 = Math.Sqrt(1-c1_t2*c1_t2);
			R_s1_t2 = 58.276 * R_s1_t2/(206264.80624709636 * c1_t2) - 
				0.0824 * Math.Pow(R_s1_t2/c1_t2,3)/206264.80624709636;

			double R_s2_t1;

			R_s2_t1 = Math.Sqrt(1-c2_t1*c2_t1);
			R_s2_t1 = 58.276 * R_s2_t1/(206264.80624709636 * c2_t1) - 
				0.0824 * Math.Pow(R_s2_t1/c2_t1,3)/206264.80624709636;

			double R_s2_t2;
			R_s2_t2 = Math.Sqrt(1-c2_t2*c2_t2);
			R_s2_t2 = 58.276 * R_s2_t2/(206264.80624709636 * c2_t2) - 
				0.0824 * Math.Pow(R_s2_t2/c2_t2,3)/206264.80624709636;
		
			double sin_h_s1_t1_D_sin_h_s1_t2;
			double sin_h_s2_t1_D_sin_h_s2_t2;
	
			sin_h_s1_t1_D_sin_h_s1_t2 =
				Math.Sin(-h_s1_t2)-Math.Sin(-h_s1_t1);
			sin_h_s2_t1_D_sin_h_s2_t2 =
				Math.Sin(-h_s2_t2)-Math.Sin(-h_s2_t1);

			double delta_s1_h;
			double delta_s1_ac;
			double delta_s2_h;
			double delta_s2_ac;

			// delta_s1_h is the refraction drift of star 1 between its two times; the delta_s*_ac
			// values are the change of cos hour angle.
			delta_s1_h = R_s1_t2 * ( s1_t2 * Math.Cos(locallat_rad) *
				Math.Tan(altit_s1_t2) + Math.Sin(locallat_rad) * Math.Cos(altit_s1_t2))/
				Math.Cos(dec_s1) - 	R_s1_t1 * ( s1_t1 * Math.Cos(locallat_rad) *
				Math.Tan(altit_s1_t1) + Math.Sin(locallat_rad) * Math.Cos(altit_s1_t1))/
				Math.Cos(dec_s1);
			delta_s1_ac = Math.Cos(-h_s1_t2) - Math.Cos(-h_s1_t1);
			delta_s2_h = R_s2_t2 * ( s2_t2 * Math.Cos(locallat_rad) *
				Math.Tan(altit_s2_t2) + Math.Sin(locallat_rad) * Math.Cos(altit_s2_t2))/
				Math.Cos(dec_s2) - 	R_s2_t1 * ( s2_t1 * Math.Cos(locallat_rad) *
				Math.Tan(altit_s2_t1) + Math.Sin(locallat_rad) * Math.Cos(altit_s2_t1))/
				Math.Cos(dec_s2);
			delta_s2_ac = Math.Cos(-h_s2_t2) - Math.Cos(-h_s2_t1);

			DeltaDC1 = DeltaDC1 *C_rads;
			DeltaDC2 = DeltaDC2 * C_rads;

			// Eliminates DeltaAltitude between the two star equations to get DeltaAzimut, then
			// back-substitutes into star 1's equation. If a star's cos hour angle is the same at
			// both times, delta_s1_ac or the denominator is zero and the results become infinite
			// or NaN.
			DeltaAzimut = (DeltaDC2 + delta_s2_ac * delta_s1_h/delta_s1_ac -
				delta_s2_ac * DeltaDC1/delta_s1_ac - delta_s2_h) /
				(sin_h_s2_t1_D_sin_h_s2_t2 -
				delta_s2_ac * sin_h_s1_t1_D_sin_h_s1_t2/delta_s1_ac);

			DeltaAltitude = (DeltaDC1 - sin_h_s1_t1_D_sin_h_s1_t2 * DeltaAzimut - delta_s1_h)/
				delta_s1_ac;

			DeltaAzimut = DeltaAzimut * C_degs;

			DeltaAltitude = DeltaAltitude * C_degs;
		}

		/// <summary>
		/// One star: maps a polar axis error to that star's RA and declination drift at time t. RA
		/// is in hours; the outputs share the units of DeltaAlt and DeltaAzmt, as no conversion is
		/// applied to them.
		/// </summary>
		public void DeltaARDCFromDeltaAzmAlt(
			double locallat, double locallong,
			double RA, double DC, 
			DateTime t,
			double DeltaAlt, double DeltaAzmt,
			ref double DeltaAR, ref double DeltaDC)
		{		
			Time Star = new Time();
		
			double h_s;
			double timeV;
			timeV = t.Hour+t.Minute/60.0+t.Second/3600.0;
			h_s = C_hour2rad * Star.LocalHourAngle(t.Day, t.Month, t.Year, timeV, locallong, RA);
		
			locallat = locallat * C_rads;
			DC = DC * C_rads;

			DeltaAR = DeltaAlt*Math.Tan(DC)*Math.Sin(h_s) + DeltaAzmt*
				(Math.Sin(locallat) - Math.Cos(locallat)*Math.Tan(DC)*Math.Cos(h_s));

			DeltaDC = DeltaAlt*Math.Cos(h_s) + DeltaAzmt*Math.Cos(locallat)*Math.Sin(h_s);

		}
		/// <summary>
		/// Two-star form: the drift of star 2 less that of star 1. The star RAs stay in hours for
		/// LocalHourAngle.
		/// </summary>
		public void DeltaARDCFromDeltaAzmAlt(
			double locallat, double locallong,
			double Star1RA, double Star1DC, 
			double Star2RA, double Star2DC,
			DateTime Star1T, DateTime Star2T,
			double DeltaAlt, double DeltaAzmt, ref double DeltaRA, ref double DeltaDC)
		{
			
			Time Star = new Time();

			double h_s;
			double h_s1;
			Star1DC = Star1DC * C_rads;
			Star2DC = Star2DC * C_rads;
			DeltaRA = DeltaRA * C_rads;
			DeltaDC = DeltaDC * C_rads;

			locallat = locallat * C_rads;

			double time1, time2;

			time1 = Star1T.Hour+Star1T.Minute/60.0+Star1T.Second/3600.0;
			h_s = C_hour2rad * Star.LocalHourAngle(Star1T.Day, Star1T.Month, Star1T.Year, time1, locallong, Star1RA);

			time2 = Star2T.Hour+Star2T.Minute/60.0+Star2T.Second/3600.0;
			h_s1 = C_hour2rad * Star.LocalHourAngle(Star2T.Day, Star2T.Month, Star2T.Year, time2, locallong, Star2RA);

			double f1,f2,f3,f4;

			// Each coefficient is star 2's single-star coefficient less star 1's; the
			// sin(latitude) part of the azimuth term cancels in f2.
			f1 = Math.Tan(Star2DC) * Math.Sin(h_s1) - Math.Tan(Star1DC) * Math.Sin(h_s);
			f2 = Math.Cos(locallat) * (Math.Tan(Star1DC)*Math.Cos(h_s) - Math.Tan(Star2DC)*Math.Cos(h_s1));
			f3 = Math.Cos(h_s1) - Math.Cos(h_s);
			f4 = Math.Cos(locallat)*(Math.Sin(h_s1) - Math.Sin(h_s));
		
			DeltaRA = f1 * DeltaAlt + f2 * DeltaAzmt;
			DeltaDC = f3 * DeltaAlt + f4 * DeltaAzmt;

		}
		/// <summary>
		/// Uses the coefficients of the two-star overload in the order f4, -f2, -f3, f1, each
		/// divided by denom. denom is zero when both hour angles are equal or the two tangents of
		/// declination sum to zero, and the outputs then become infinite or NaN.
		/// </summary>
		public void DeltaAzmAltFromDeltaARDC(
			double locallat, double locallong,
			double Star1RA, double Star1DC, 
			double Star2RA, double Star2DC,
			DateTime Star1T, DateTime Star2T,
			double DeltaRA, double DeltaDC, ref double DeltaAlt, ref double DeltaAzmt)
		{
			Time Star = new Time();

			double h_s;
			double h_s1;
			Star1DC = Star1DC * C_rads;
			Star2DC = Star2DC * C_rads;

			locallat = locallat * C_rads;

			double time1, time2;

			time1 = Star1T.Hour+Star1T.Minute/60.0+Star1T.Second/3600.0;
			h_s = C_hour2rad * Star.LocalHourAngle(Star1T.Day, Star1T.Month, Star1T.Year, time1, locallong, Star1RA);

			time2 = Star2T.Hour+Star2T.Minute/60.0+Star2T.Second/3600.0;
			h_s1 = C_hour2rad * Star.LocalHourAngle(Star2T.Day, Star2T.Month, Star2T.Year, time2, locallong, Star2RA);

			double denom = Math.Cos(locallat)*(Math.Tan(Star1DC)+Math.Tan(Star2DC))*(1.0-Math.Cos(h_s-h_s1));

			double f1,f2,f3,f4;

			f1 = Math.Cos(locallat) * (Math.Sin(h_s1) - Math.Sin(h_s))/denom;
			f2 = -Math.Cos(locallat)*(Math.Tan(Star1DC)*Math.Cos(h_s) - Math.Tan(Star2DC)*Math.Cos(h_s1))/denom;
			f3 = (Math.Cos(h_s) - Math.Cos(h_s1))/denom;
			f4 =(Math.Tan(Star2DC)*Math.Sin(h_s1) - Math.Tan(Star1DC)*Math.Sin(h_s))/denom;

			DeltaAlt = f1 * DeltaRA + f2 * DeltaDC;
			DeltaAzmt = f3 * DeltaRA + f4 * DeltaDC;

		}
		/// <summary>
		/// For each axis, V is cte times the camera pixel size divided by the scope focal length;
		/// e.g. pixel size 9 and focal length 1000 give about 1.856.
		/// </summary>
		public void FollowStar(CCDchip camera, ScopeSpecs scope)
		{
			double[] V = new double[2];
			double cte = 206.26480624709637;
			for (int i = 0; i < 2; i++)
				V[i] = cte * camera.PixelSize[i] / scope.FocalLenght;		
		}
	}
}
