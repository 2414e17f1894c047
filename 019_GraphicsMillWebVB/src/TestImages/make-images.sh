#!/usr/bin/env bash
# Makes the photo only this site reads with ImageMagick (run once; it is in the repository).
# RedEye.jpg, Fax.tif, Building.jpg, building.jpg and BusinessCard.psd are copies of the 024 site's test images
# (real files: Mono's static file handler serves a link's own size, not its file's).
set -e
cd "$(dirname "$0")"
convert -size 360x200 gradient:'#6fa0e0'-white -fill '#6d6a73' -draw 'polygon 0,170 120,40 230,170' \
  -fill '#8a8790' -draw 'polygon 150,170 260,60 360,170' -fill white -draw 'polygon 120,40 98,64 142,64' \
  -fill '#3c8c3c' -draw 'rectangle 0,165 360,199' -quality 90 Mountain.jpg
