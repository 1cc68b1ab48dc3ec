-- Sample rows to walk the Step 2 page. Dealer dates are set around the day the seed is loaded.
INSERT INTO promotions (promotion_id, name) VALUES (1, 'Spring Tire Rebate');

INSERT INTO users (login_name, user_id, unique_identifier_id) VALUES
    ('sample', 'U-1001', 5001),
    ('nocart', 'U-1002', 5002);
INSERT INTO carts (cart_id) VALUES (1);
SELECT setval('carts_cart_id_seq', 1);
INSERT INTO profiles (login_name, cart_id, promotion_id, submission_id) VALUES
    ('sample', 1, 1, 7),
    ('nocart', 0, 1, 0);

INSERT INTO dealers (promotion_id, state, city, name, location, start_date, end_date) VALUES
    (1, 'CA', 'Fresno', 'Valley Tire', '2200 Shaw Ave', current_date - 730, current_date + 730),
    (1, 'CA', 'Fresno', 'Valley Tire', '5400 Kings Canyon Rd', current_date - 730, current_date + 730),
    (1, 'CA', 'Fresno', 'Sierra Tire', '101 Blackstone Ave', current_date - 730, current_date + 730),
    (1, 'CA', 'Fresno', 'Any Other Dealer', 'Other...', current_date - 730, current_date + 730),
    (1, 'CA', 'Fresno', 'Closed Tire', '9 Old Fig Rd', current_date - 730, current_date - 200),
    (1, 'CA', 'San Diego', 'Coast Tire', '77 Harbor Dr', current_date - 730, current_date + 730),
    (1, 'OR', 'Portland', 'Rose City Tires', '12 Burnside St', current_date - 730, current_date + 730),
    (1, 'TX', 'Austin', 'Lone Star Tire', '500 Congress Ave', current_date - 730, current_date + 730);

INSERT INTO tire_brands (brand_id, name) VALUES (1, 'Ridgeline'), (2, 'Summit');
INSERT INTO tire_models (tire_model_id, promotion_id, brand_id, name) VALUES
    (1, 1, 2, 'Summit Trail'),
    (2, 1, 2, 'Summit Touring'),
    (3, 1, 1, 'Ridgeline AT');
INSERT INTO tire_sizes (tire_model_id, size) VALUES
    (1, '215/60R16'), (1, '225/65R17'), (2, '205/55R16'), (3, '245/75R16'), (3, '265/70R17');

INSERT INTO vehicle_years (year_id, promotion_id, year) VALUES (1, 1, 2024), (2, 1, 2025), (3, 1, 2026);
INSERT INTO vehicle_makes (make_id, name) VALUES (1, 'Ford'), (2, 'Honda'), (3, 'Toyota');
INSERT INTO vehicle_models (make_id, year_id, name) VALUES
    (1, 2, 'F-150'), (1, 2, 'Escape'), (2, 2, 'Civic'), (3, 1, 'Camry'), (1, 3, 'Bronco'), (2, 3, 'Accord');

INSERT INTO soccer_leagues (promotion_id, name) VALUES (1, 'Central Valley Youth Soccer'), (1, 'Coastal Soccer League');
