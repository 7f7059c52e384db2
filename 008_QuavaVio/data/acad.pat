;; Hatch patterns for DXF export: the names that the drawing's fills are exported under
;; (modTranslateDwg.matchHatchName). CsTranslateDwg reads this file into the pattern store, and
;; each exported hatch carries the lines of its pattern, turned and scaled as the fill is.
;;
;; *NAME, description
;; angle, x-origin, y-origin, delta-x, delta-y [, dash, gap, ...]
;; delta-x runs along the line, delta-y across it; a dash is positive, a gap negative, 0 a dot.
;; Units are drawing units at scale 1.
*SOLID, Solid fill
45, 0,0, 0,.125
*ANSI31, Diagonal lines
45, 0,0, 0,.125
*ANSI32, Diagonal lines in pairs
45, 0,0, 0,.375
45, .17677670,0, 0,.375
*ANSI33, Diagonal lines, every other one dashed
45, 0,0, 0,.25
45, .17677670,0, 0,.25, .125,-.0625
*ANSI34, Diagonal lines in fours
45, 0,0, 0,.75
45, .17677670,0, 0,.75
45, .35355339,0, 0,.75
45, .53033009,0, 0,.75
*ANSI35, Diagonal lines, every other one dash-dot
45, 0,0, 0,.25
45, .17677670,0, 0,.25, .3125,-.0625,0,-.0625
*ANGLE, Angle sections
0, 0,0, 0,.275, .2,-.075
90, 0,0, 0,.275, .2,-.075
*AR-BRSTD, Brick in running bond, 8 x 2.667
0, 0,0, 0,2.667
90, 0,0, 2.667,4, 2.667,-2.667
*AR-B88, Block in running bond, 8 x 8
0, 0,0, 0,8
90, 0,0, 8,4, 8,-8
*AR-HBONE, Herringbone paving
45, 0,0, 4,4, 12,-4
135, 2.82842712,2.82842712, 4,-4, 12,-4
*AR-CONC, Concrete, scattered dots and strokes
0, 0,0, 1.3,1.1, 0,-2.6
60, .4,.3, 1.7,1.5, .35,-3.1
150, .9,.6, 1.9,1.3, .3,-3.4
*AR-RROOF, Roof, long courses
0, 0,0, 2.2,1, 15,-2,5,-1
0, 1.33,.5, -1,1.33, 3,-.33,6,-.75
*AR-RSHKE, Roof shakes
0, 0,0, 0,12
90, 0,0, 12,7, 12,-12
*CROSS, Small crosses
0, 0,0, .25,.25, .125,-.375
90, .0625,-.0625, .25,.25, .125,-.375
*EARTH, Earth, groups of three lines each way
0, 0,0, .5,.5, .25,-.25
0, 0,.0625, .5,.5, .25,-.25
0, 0,.125, .5,.5, .25,-.25
90, .3125,.25, .5,.5, .25,-.25
90, .375,.25, .5,.5, .25,-.25
90, .4375,.25, .5,.5, .25,-.25
*GOST_WOOD, Wood grain
90, 0,0, .6,1, 3,-1
90, .3,.4, .6,1, 2,-1.5
*GRASS, Grass tufts on a unit grid
90, 0,0, 0,1, .2,-.8
45, 0,0, .70710678,.70710678, .16,-1.25421356
135, 0,0, .70710678,.70710678, .16,-1.25421356
*GRATE, Grating
0, 0,0, 0,.03125
90, 0,0, 0,.125
*GRAVEL, Gravel, scattered stones
0, 0,0, 1,1.2, .3,-1.2
70, .3,0, 1.1,1.3, .25,-1.4
160, .4,.25, 1.2,1.1, .28,-1.3
250, .15,.3, 1.3,1.2, .25,-1.4
*INSUL, Insulation
0, 0,0, 0,.375
0, 0,.125, 0,.375, .125,-.125
0, 0,.25, 0,.375, .125,-.125
*NET, Square grid
0, 0,0, 0,.125
90, 0,0, 0,.125
*SQUARE, Small squares
0, 0,0, 0,.125, .125,-.125
90, 0,0, 0,.125, .125,-.125
*ZIGZAG, Steps
0, 0,0, .125,.125, .125,-.125
90, .125,0, .125,.125, .125,-.125
